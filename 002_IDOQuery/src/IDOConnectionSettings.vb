''' <summary>
''' Keeps four connection settings (runtime address, user name, password and configuration) as
''' string values under one key in the current user's registry, each read and written through its
''' own shared property. Every getter turns a missing value or a failed read into an empty string.
''' Every setter discards failures, so callers never see a registry exception and cannot tell a
''' failed write from a successful one.
''' </summary>
Public Class IDOConnectionSettings

    ''' <summary>
    ''' All four properties share this key, each under its own value name. The key is only created
    ''' when a setter first writes to it.
    ''' </summary>
    Private Const BASE_REG_KEY As String = "HKEY_CURRENT_USER\SOFTWARE\BB9146D3AE1E45CD82D409A28DE2D4B7"

    Public Shared Property RuntimeUrl As String
        Get
            Try
                ' When the key itself is absent, GetValue returns Nothing rather than the default,
                ' so ToString throws and the Catch below returns an empty string as well.
                Return My.Computer.Registry.GetValue(BASE_REG_KEY, "BCFA01DD595947749983776E8AB93E8A", String.Empty).ToString
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            Try
                ' Assigning Nothing makes SetValue throw, which the empty Catch ignores, leaving
                ' any earlier value unchanged.
                My.Computer.Registry.SetValue(BASE_REG_KEY, "BCFA01DD595947749983776E8AB93E8A", value)
            Catch
            End Try
        End Set
    End Property

    Public Shared Property Username As String
        Get
            Try
                Return My.Computer.Registry.GetValue(BASE_REG_KEY, "A1A4272E970D4B459620E99248B791B0", String.Empty).ToString
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            Try
                My.Computer.Registry.SetValue(BASE_REG_KEY, "A1A4272E970D4B459620E99248B791B0", value)
            Catch
            End Try
        End Set
    End Property

    Public Shared Property Password As String
        Get
            Try
                Return My.Computer.Registry.GetValue(BASE_REG_KEY, "C4EB8D093B5E4172B175F01F3729E5C9", String.Empty).ToString
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            Try
                My.Computer.Registry.SetValue(BASE_REG_KEY, "C4EB8D093B5E4172B175F01F3729E5C9", value)
            Catch
            End Try
        End Set
    End Property

    Public Shared Property Config As String
        Get
            Try
                Return My.Computer.Registry.GetValue(BASE_REG_KEY, "C5FF3A05E86A48B9AFD901279BFE5380", String.Empty).ToString
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            Try
                My.Computer.Registry.SetValue(BASE_REG_KEY, "C5FF3A05E86A48B9AFD901279BFE5380", value)
            Catch
            End Try
        End Set
    End Property
 
End Class

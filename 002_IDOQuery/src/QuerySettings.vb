' Keeps the five query settings (IDO name, property list, filter, sort and record cap) as named
' values under one per-user registry key. Each property access reads or writes the registry
' directly, with no in-memory copy. Getters fall back to "" (or -1 for the record cap) whenever a
' read fails, and setters swallow every error, so neither direction throws to the caller. The
' record cap is stored as text and parsed back to an Integer on each read.
Imports Microsoft

Public Class QuerySettings

    ''' <summary>
    ''' All five values live under this one key; the value-name constants below only choose which
    ''' entry under it is read or written.
    ''' </summary>
    Private Const RegKeyName = "HKEY_CURRENT_USER\SOFTWARE\BB9146D3AE1E45CD82D409A28DE2D4B7"
    Private Const IdoNameRegValue = "DADC62BF33024E73BC1F705A163DC528"
    Private Const IdoPropertiesRegValue = "E00329B1FC54449194A19511CDE7EE61"
    Private Const IdoFilterRegValue = "AE61065B6042452D9BF9BB4F53E96F82"
    Private Const IdoSortRegValue = "BD1344B23DB14044AB52F555DDA23289"
    Private Const IdoRecordCapRegValue = "EC2E6518CD6E4ED3927A443E36D78C9C"

    Public Shared Property IdoName() As String
        Get
            Dim strIdoName As String
            Try
                With My.Computer.Registry
                    ' Registry.GetValue returns the supplied "" when the value is absent but
                    ' Nothing when the key itself does not exist, so on a first run .ToString
                    ' throws and the Catch yields "".
                    strIdoName = .GetValue(RegKeyName, IdoNameRegValue, "").ToString
                End With
            Catch ex As Exception
                strIdoName = ""
            End Try
            Return strIdoName
        End Get
        Set(ByVal value As String)
            Try
                With My.Computer
                    ' SetValue creates the key when it is missing, so the first save also creates
                    ' the key the getters read; a Nothing value or a denied write is silently
                    ' dropped and the previous value stays.
                    .Registry.SetValue(RegKeyName, IdoNameRegValue, value)
                End With
            Catch
            End Try
        End Set
    End Property

    Public Shared Property IdoProperties() As String
        Get
            Dim strIdoProperties As String
            Try
                With My.Computer.Registry
                    strIdoProperties = .GetValue(RegKeyName, IdoPropertiesRegValue, "").ToString
                End With
            Catch ex As Exception
                strIdoProperties = ""
            End Try
            Return strIdoProperties
        End Get
        Set(ByVal value As String)
            Try
                With My.Computer
                    .Registry.SetValue(RegKeyName, IdoPropertiesRegValue, value)
                End With
            Catch
            End Try
        End Set
    End Property

    Public Shared Property IdoFilter() As String
        Get
            Dim strIdoFilter As String
            Try
                With My.Computer.Registry
                    strIdoFilter = .GetValue(RegKeyName, IdoFilterRegValue, "").ToString
                End With
            Catch ex As Exception
                strIdoFilter = ""
            End Try
            Return strIdoFilter
        End Get
        Set(ByVal value As String)
            Try
                With My.Computer
                    .Registry.SetValue(RegKeyName, IdoFilterRegValue, value)
                End With
            Catch
            End Try
        End Set
    End Property

    Public Shared Property IdoSort() As String
        Get
            Dim strIdoSort As String
            Try
                With My.Computer.Registry
                    strIdoSort = .GetValue(RegKeyName, IdoSortRegValue, "").ToString
                End With
            Catch ex As Exception
                strIdoSort = ""
            End Try
            Return strIdoSort
        End Get
        Set(ByVal value As String)
            Try
                With My.Computer
                    .Registry.SetValue(RegKeyName, IdoSortRegValue, value)
                End With
            Catch
            End Try
        End Set
    End Property

    Public Shared Property IdoRecordCap() As Integer
        Get
            Dim intIdoRecordCap As Integer
            Try
                With My.Computer.Registry
                    ' The cap is stored as text, so CInt parses it back: "500" gives 500, a
                    ' missing value gives the default "-1", and non-numeric text such as "abc"
                    ' throws and falls to the Catch, giving -1. CInt rounds fractional text, so
                    ' "12.6" gives 13.
                    intIdoRecordCap = CInt(.GetValue(RegKeyName, IdoRecordCapRegValue, "-1").ToString)
                End With
            Catch ex As Exception
                intIdoRecordCap = -1
            End Try
            Return intIdoRecordCap
        End Get
        Set(ByVal value As Integer)
            Try
                With My.Computer
                    ' ToString stores the cap as a string entry, which is the form the getter's
                    ' CInt parses.
                    .Registry.SetValue(RegKeyName, IdoRecordCapRegValue, value.ToString)
                End With
            Catch
            End Try
        End Set
    End Property

End Class

' Keeps the license key, the date of the last ping and the last folder used, and stores them in
' one file per application version. Save joins the five values with a delimiter, encodes the text
' as UTF-8 and then as Base64, and writes it. Load reverses this. Each value left empty or
' malformed falls back to its default. If the folder, the file or the content is missing, Load
' writes a default file. Errors in both methods are logged and never thrown to the caller.
Imports System.IO

Public Class ElnoTraSettings

  'Constants
  Const DELIMITER As String = "[<DRI>]"
  Public LicenseKey As String
  ''' <summary>
  ''' The ping date is stored as three integers so that each part can be written and parsed as plain
  ''' text; LastPingDate combines and splits them.
  ''' </summary>
  Public LastPingYear As Int32
  Public LastPingMonth As Int32
  Public LastPingDay As Int32
  Public Property LastPingDate As Date
    Get
      ' Throws ArgumentOutOfRangeException if the stored parts do not form a real date, for
      ' example month 13, because Load accepts any numeric text.
      Return New Date(LastPingYear, LastPingMonth, LastPingDay)
    End Get
    Set(value As Date)
      LastPingYear = value.Year
      LastPingMonth = value.Month
      LastPingDay = value.Day
    End Set
  End Property

  Public LastFolder As String
  Public ReadOnly Property HasLicenseKey As Boolean
    Get
      If Me.LicenseKey Is Nothing Then Return False
      If Me.LicenseKey.Trim() = "" Then Return False
      Return True
    End Get
  End Property

  Public ReadOnly Property HasActivePing As Boolean
    Get
      ' LastPingDate always falls at midnight. If the last ping date was three days ago, the
      ' result is True up to exactly midnight today (72.0 hours) and False one minute after. A
      ' ping date in the future gives negative hours, and so also gives True.
      Dim hoursSincePing As Double = DateTime.Now.Subtract(Me.LastPingDate).TotalHours
      If hoursSincePing <= 72 Then Return True
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Private, so instances come only from Empty and Load.
  ''' </summary>
  Private Sub New()
    'Do nothing
  End Sub

  ''' <summary>
  ''' Builds a new instance on every access, so changes Load makes to its result never affect the
  ''' defaults passed to Save.
  ''' </summary>
  Private Shared ReadOnly Property Empty As ElnoTraSettings
    Get
      Return New ElnoTraSettings() With {
        .LicenseKey = "",
        .LastPingYear = 2022,
        .LastPingMonth = 1,
        .LastPingDay = 1,
        .LastFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        }
    End Get
  End Property


  Public Shared ReadOnly Property ConfigFilePath As String
    Get
      ' Including the application version in the path gives each version its own file, so a new
      ' version starts from defaults.
      Return Path.Combine(
        System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
        "ElnoTra",
        My.Application.Info.Version.ToString(),
        "ElnoTraSettings.dll"
      )
    End Get
  End Property

  Public Shared Function Load() As ElnoTraSettings

    Dim result As ElnoTraSettings = ElnoTraSettings.Empty

    Try

      Dim configFile As String = ElnoTraSettings.ConfigFilePath

      ' A missing folder means there is no file either. The folder is created first because Save
      ' does not create it, and the defaults are returned.
      If Not Directory.Exists(Path.GetDirectoryName(configFile)) Then
        Directory.CreateDirectory(Path.GetDirectoryName(configFile))
        ElnoTraSettings.Save(ElnoTraSettings.Empty)
        Return result
      End If

      If Not File.Exists(configFile) Then
        ElnoTraSettings.Save(ElnoTraSettings.Empty)
        Return result
      End If

      Dim content As String = File.ReadAllText(configFile)

      If content Is Nothing OrElse content.Trim() = "" Then
        ElnoTraSettings.Save(ElnoTraSettings.Empty)
        Return result
      End If

      ' Invalid Base64 throws FormatException before any field is assigned, so after the error is
      ' logged, the defaults are returned unchanged.
      Dim bytes As Byte() = Convert.FromBase64String(content)
      Dim data As String = Text.Encoding.UTF8.GetString(bytes)

      ' StringSplitOptions.None keeps empty pieces, so each value stays at its fixed index even
      ' when an earlier value was blank.
      Dim parts As String() = data.Split(New String() {DELIMITER}, StringSplitOptions.None)

      ' With fewer than five pieces, every default is kept. Pieces beyond the fifth are ignored,
      ' so a LastFolder that contains the delimiter comes back cut short.
      If parts.Length >= 5 Then

        If Not parts(0) Is Nothing AndAlso parts(0).Trim() <> "" Then
          result.LicenseKey = parts(0)
        End If

        If Not parts(1) Is Nothing AndAlso parts(1).Trim() <> "" AndAlso IsNumeric(parts(1)) Then
          ' Relies on implicit conversion from String to Int32, guarded by the IsNumeric check
          ' above.
          result.LastPingYear = parts(1)
        End If

        If Not parts(2) Is Nothing AndAlso parts(2).Trim() <> "" AndAlso IsNumeric(parts(2)) Then
          result.LastPingMonth = parts(2)
        End If

        If Not parts(3) Is Nothing AndAlso parts(3).Trim() <> "" AndAlso IsNumeric(parts(3)) Then
          result.LastPingDay = parts(3)
        End If

        If Not parts(4) Is Nothing AndAlso parts(4).Trim() <> "" Then
          result.LastFolder = parts(4)
        End If

      End If

    Catch ex As Exception
      My.Application.Log.WriteEntry(ex.ToString())
    End Try

    Return result

  End Function

  Public Shared Sub Save(ByVal settings As ElnoTraSettings)

    Try

      ' The order here must match the indexes Load reads: key, year, month, day, folder.
      ' String.Join writes a Nothing value as empty text.
      Dim data As String = String.Join(
        DELIMITER,
        settings.LicenseKey,
        settings.LastPingYear.ToString(),
        settings.LastPingMonth.ToString(),
        settings.LastPingDay.ToString(),
        settings.LastFolder
      )

      Dim content As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(data))

      Dim configFile As String = ElnoTraSettings.ConfigFilePath
      ' Overwrites any existing file. If the folder does not exist yet, the write throws, and the
      ' exception is logged below.
      File.WriteAllText(configFile, content)

    Catch ex As Exception
      My.Application.Log.WriteEntry(ex.ToString())
    End Try

  End Sub

End Class

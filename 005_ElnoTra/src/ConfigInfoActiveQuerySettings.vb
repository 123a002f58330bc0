' Holds the settings for one sheet's query run as public fields and nothing else. The
' parameterless constructor fills every field with a default, and the second constructor copies in
' a value for every field. Public fields plus a public parameterless constructor are the shape
' that System.Xml.Serialization, imported here, works with.
Imports System.Xml.Serialization

Public Class ConfigInfoActiveQuerySettings

  Public SheetProcessingSeconds As Double
  Public SheetStartTime As DateTime
  Public SheetName As String
  Public SheetType As String
  Public IDO As String
  Public IWSUrl As String
  Public SLConfig As String
  Public SLUserName As String
  Public RecordCap As Integer
  Public StartRow As Integer
  Public EndRow As Integer
  Public Filter As String
  Public Derived As Boolean
  Public Secondary As Boolean
  Public KeyProps As String
  Public Validate As Boolean
  Public AppendResults As Boolean
  Public CalculateFormulas As Boolean
  Public ReplaceFormulas As Boolean
  Public HideSheet As Boolean
  Public UpdateLastModifiedTime As Boolean
  Public ArchiveLocalDir As Boolean
  Public ArchiveSharePointDir As Boolean
  Public ArchiveExchangeFolder As Boolean

  ''' <summary>
  ''' Strings start as empty text rather than Nothing, so callers can call string methods on them
  ''' without a null check.
  ''' </summary>
  Public Sub New()
    SheetProcessingSeconds = 0
    ' The start time is taken at construction and in UTC, so it reflects when the object was
    ' created, not when the sheet began processing.
    SheetStartTime = DateTime.UtcNow
    SheetName = ""
    SheetType = ""
    IDO = ""
    IWSUrl = ""
    SLConfig = ""
    SLUserName = ""
    ' RecordCap, StartRow and EndRow start at -1 rather than 0, a value no row index or count can
    ' take.
    RecordCap = -1
    StartRow = -1
    EndRow = -1
    Filter = ""
    Derived = False
    Secondary = False
    KeyProps = ""
    ' Validate is the only flag that defaults to True; every other Boolean starts False.
    Validate = True
    AppendResults = False
    CalculateFormulas = False
    ReplaceFormulas = False
    HideSheet = False
    UpdateLastModifiedTime = False
    ArchiveLocalDir = False
    ArchiveSharePointDir = False
    ArchiveExchangeFolder = False
  End Sub

  ''' <summary>
  ''' Takes every field as a parameter, in declaration order, and assigns each one unchecked. The
  ''' parameter names shadow the fields, which is why each assignment needs Me.
  ''' </summary>
  Public Sub New(ByVal SheetProcessingSeconds As Double, ByVal SheetStartTime As DateTime,
  ByVal SheetName As String, ByVal SheetType As String,
  ByVal IDO As String, ByVal IWSUrl As String,
  ByVal SLConfig As String, ByVal SLUserName As String,
  ByVal RecordCap As Integer,
  ByVal StartRow As Integer, ByVal EndRow As Integer,
  ByVal Filter As String, ByVal Derived As Boolean,
  ByVal Secondary As Boolean, ByVal KeyProps As String,
  ByVal Validate As Boolean, ByVal AppendResults As Boolean,
  ByVal CalculateFormulas As Boolean, ByVal ReplaceFormulas As Boolean,
  ByVal HideSheet As Boolean, ByVal UpdateLastModifiedTime As Boolean, ByVal ArchiveLocalDir As Boolean,
  ByVal ArchiveSharePointDir As Boolean, ByVal ArchiveExchangeFolder As Boolean)
    Me.SheetProcessingSeconds = SheetProcessingSeconds
    Me.SheetStartTime = SheetStartTime
    Me.SheetName = SheetName
    Me.SheetType = SheetType
    Me.IDO = IDO
    Me.IWSUrl = IWSUrl
    Me.SLConfig = SLConfig
    Me.SLUserName = SLUserName
    Me.RecordCap = RecordCap
    Me.StartRow = StartRow
    Me.EndRow = EndRow
    Me.Filter = Filter
    Me.Derived = Derived
    Me.Secondary = Secondary
    Me.KeyProps = KeyProps
    Me.Validate = Validate
    Me.AppendResults = AppendResults
    Me.CalculateFormulas = CalculateFormulas
    Me.ReplaceFormulas = ReplaceFormulas
    Me.HideSheet = HideSheet
    Me.UpdateLastModifiedTime = UpdateLastModifiedTime
    Me.ArchiveLocalDir = ArchiveLocalDir
    Me.ArchiveSharePointDir = ArchiveSharePointDir
    Me.ArchiveExchangeFolder = ArchiveExchangeFolder
  End Sub


End Class

' Exposes the registry-backed QuerySettings through instance properties whose attributes supply a
' property grid with display names, descriptions, a category and defaults. Each getter and setter
' passes straight through to the matching shared QuerySettings property. As a result, an edit in
' the grid is written to the registry at once, and every instance of this class sees the same
' values.
Imports System.ComponentModel

Public Class QuerySettingsDecorator

    ''' <summary>
    ''' DefaultValue("") lets a property grid show an empty string as the default and reset the
    ''' field to "", and that reset writes "" to the registry through the setter.
    ''' </summary>
    <DisplayName("IDO Name"),
     Description("The name of the IDO collection to query"),
     Category("Query Settings"),
     DefaultValue("")>
    Public Property IdoName() As String
        Get
            Return QuerySettings.IdoName
        End Get
        Set(value As String)
            QuerySettings.IdoName = value
        End Set
    End Property

    <DisplayName("Properties"),
     Description("A comma-delimited list of properties to select"),
     Category("Query Settings"),
     DefaultValue("")>
    Public Property IdoProperties() As String
        Get
            Return QuerySettings.IdoProperties
        End Get
        Set(value As String)
            QuerySettings.IdoProperties = value
        End Set
    End Property

    <DisplayName("Filter"),
     Description("A filter expression to limit results"),
     Category("Query Settings"),
     DefaultValue("")>
    Public Property IdoFilter() As String
        Get
            Return QuerySettings.IdoFilter
        End Get
        Set(value As String)
            QuerySettings.IdoFilter = value
        End Set
    End Property

    <DisplayName("Sort"),
     Description("IDO property sort precedence"),
     Category("Query Settings"),
     DefaultValue("")>
    Public Property IdoSort() As String
        Get
            Return QuerySettings.IdoSort
        End Get
        Set(value As String)
            QuerySettings.IdoSort = value
        End Set
    End Property

    <DisplayName("Record Cap"),
     Description("-1 = 200, 0 = unlimited, 1+ = record cap"),
     Category("Query Settings"),
     DefaultValue("")>
    Public Property IdoRecordCap() As Integer
        Get
            ' This returns -1 both when that value was saved and when the stored cap is missing or
            ' unparsable, because QuerySettings.IdoRecordCap falls back to -1 on any read failure.
            Return QuerySettings.IdoRecordCap
        End Get
        Set(ByVal value As Integer)
            QuerySettings.IdoRecordCap = value
        End Set
    End Property
End Class

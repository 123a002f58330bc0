''' <summary>
''' The CSI forms and form fields that the add-in lists and names, read by Load from StringsDB.xml,
''' the string database shipped beside the add-in. Load runs on a pool thread while the ribbon
''' opens: until it has finished, Forms and Fields are empty lists, never Nothing, and each is
''' swapped in whole.
''' </summary>
Public Class StringsDB
    Private Shared _forms As New List(Of FormDef)
    Private Shared _fields As New List(Of FieldDef)

    Public Shared ReadOnly Property Forms As List(Of FormDef)
        Get
            Return _forms
        End Get
    End Property

    ''' <summary>
    ''' Every form's fields; each field's Collection is its form's collection.
    ''' </summary>
    Public Shared ReadOnly Property Fields As List(Of FieldDef)
        Get
            Return _fields
        End Get
    End Property

    Public Shared Sub Load()
        Try
            ' Found through CodeBase like the add-in's other shipped files.
            Dim codeBaseUri As New UriBuilder(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)
            Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "StringsDB.xml"

            Dim db As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Load(fullPath)

            Dim fields As List(Of FieldDef) = (From frm In db.Root.<Form>, fld In frm.<Field>
                                               Select New FieldDef With {.Caption = fld.@Caption, .Name = fld.@Name, .Collection = frm.@Collection}).ToList()

            Dim forms As List(Of FormDef) = (From frm In db.Root.<Form>
                                             Select New FormDef With {.Caption = frm.@Caption, .Name = frm.@Name, .Collection = frm.@Collection}).ToList()

            _fields = fields
            _forms = forms
        Catch ex As Exception
            ' Runs on a pool thread, where an exception would end Excel: a missing or unreadable
            ' file leaves the lists empty.
        End Try
    End Sub
End Class

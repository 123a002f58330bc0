Imports System.Reflection
Imports System.Threading
Imports Excel = Microsoft.Office.Interop.Excel
Imports Ribbon = Microsoft.Office.Tools.Ribbon

''' <summary>
''' Does Excel's part for a test, as the example host does: a stand-in Excel application with one
''' workbook, the add-in started and its ribbon loaded. Click delivers a ribbon click with the
''' workbook's window on the UI thread; while it runs, message boxes are closed and their texts kept
''' in Messages, and every other form that opens is handed to OnDialog, which must close it.
''' </summary>
Public Class AddInHost
    Public ReadOnly Excel As New Excel.Application()
    Public Ribbon As Ribbon.RibbonBase
    Public ReadOnly Messages As New List(Of String)
    Public OnDialog As Action(Of Form) = Sub(f) f.Close()
    Private _failure As Exception

    ''' <summary>One UI thread for the whole run: it shows the add-in's forms and answers them.</summary>
    Private Shared ReadOnly _ui As Control = StartUi()
    Private Shared _current As AddInHost
    Private Shared ReadOnly _seen As New HashSet(Of Form)

    Public Sub New()
        _ui.Invoke(Sub()
                       Excel.Workbooks.Add()
                       Dim addIn As New ThisAddIn(Excel)
                       addIn.Startup()
                       Ribbon = addIn.Ribbons.Single()
                       Ribbon.PerformLoad()
                   End Sub)
    End Sub

    Private Shared Function StartUi() As Control
        UiHost.Invoke(
            Sub()
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf AnswerForms
                timer.Start()
            End Sub)
        Return UiHost
    End Function

    Private Shared Sub AnswerForms(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                _current.Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.Close()
            ElseIf f.Visible AndAlso _seen.Add(f) Then
                Try
                    _current.OnDialog(f)
                Catch ex As Exception
                    _current._failure = ex
                    f.Close()
                End Try
            End If
        Next
    End Sub

    Public Function Button(name As String) As Ribbon.RibbonButton
        Return Ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items).OfType(Of Ribbon.RibbonButton)().Single(Function(b) b.Name = name)
    End Function

    Public ReadOnly Property SheetNames As List(Of String)
        Get
            Return Excel.ActiveWorkbook.Worksheets.Cast(Of Excel.Worksheet)().Select(Function(s) s.Name).ToList()
        End Get
    End Property

    Public Function Sheet(name As String) As Excel.Worksheet
        Return CType(Excel.ActiveWorkbook.Worksheets(name), Excel.Worksheet)
    End Function

    ''' <summary>Clicks the button, then waits until done holds and no form is open (at most 60 s).</summary>
    Public Sub Click(name As String, Optional done As Func(Of Boolean) = Nothing)
        _current = Me
        _failure = Nothing
        _ui.Invoke(Sub() Button(name).PerformClick(Excel.ActiveWindow))
        Dim started As Date = Date.Now
        Do Until _failure IsNot Nothing OrElse ((done Is Nothing OrElse done()) AndAlso CInt(_ui.Invoke(Function() Application.OpenForms.Count)) = 0)
            If Date.Now - started > TimeSpan.FromSeconds(60) Then
                _ui.Invoke(Sub() Application.OpenForms.Cast(Of Form)().ToList().ForEach(Sub(f) f.Close()))
                Throw New TimeoutException(name & " never finished")
            End If
            Thread.Sleep(20)
        Loop
        If _failure IsNot Nothing Then Throw New Exception(_failure.Message, _failure)
    End Sub

    ''' <summary>A control of a form, found by name.</summary>
    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function
End Class

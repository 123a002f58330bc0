Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs a form on one UI thread that all tests share (Mono's Windows Forms keeps to one) and
''' plays a script of steps on it: each step is polled on the UI thread until it returns True, so
''' a step can wait for a dialog and answer it. Then the windows are closed, topmost first.
''' </summary>
Public Module Ui

    Public Sub Play(Of T As Form)(ByVal make As Func(Of T), ParamArray steps As Func(Of T, Boolean)())
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        UiHost.BeginInvoke(New Action(
            Sub()
                Dim form As T = make()
                Dim index As Integer = 0, settle As Integer = 0
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                Dim started As Date = Date.Now
                AddHandler timer.Tick,
                    Sub()
                        Try
                            If Date.Now - started > TimeSpan.FromSeconds(60) Then Throw New TimeoutException("step " & index & " never finished")
                            If index < steps.Length AndAlso steps(index)(form) Then index += 1
                            If index < steps.Length Then Return
                        Catch ex As Exception
                            failure = ex
                        End Try
                        ' Closes the topmost window on each tick, so nested dialog loops end first.
                        index = steps.Length
                        settle += 1
                        If settle < 5 Then Return
                        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                        If top IsNot Nothing Then
                            top.Close()
                        Else
                            timer.Dispose()
                            done.Set()
                        End If
                    End Sub
                AddHandler form.Shown, Sub() timer.Start()
                form.Show()
            End Sub))
        If Not done.WaitOne(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("the form never closed")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Raises a private event handler of the form, as a click does.</summary>
    Public Function Click(ByVal form As Form, ByVal handler As String) As Boolean
        Dim method As MethodInfo = form.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic)
        form.BeginInvoke(New Action(Sub() method.Invoke(form, New Object() {form, EventArgs.Empty})))
        Return True
    End Function

    ''' <summary>The open form of type D, or Nothing.</summary>
    Public Function Dialog(Of D As Form)() As D
        Return Application.OpenForms.OfType(Of D)().FirstOrDefault()
    End Function

    ''' <summary>A private field of a form, e.g. a control.</summary>
    Public Function Field(Of F)(ByVal target As Object, ByVal name As String) As F
        Return CType(target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target), F)
    End Function

End Module

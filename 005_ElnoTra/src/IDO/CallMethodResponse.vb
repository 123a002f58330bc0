' Reply message for CallMethod, read by WCF from a wrapped CallMethodResponse element in the
' service's namespace. It carries the method's result as an untyped Object plus a
' strMethodParameters string sent back by the service.
Imports System.CodeDom.Compiler
Imports System.Diagnostics
Imports System.ServiceModel

Namespace IDO
  <GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
   DebuggerStepThroughAttribute(), _
   MessageContract(WrapperName:="CallMethodResponse", WrapperNamespace:="http://frontstep.com/IDOWebService", _
                   IsWrapped:=True)> _
  Public Class CallMethodResponse

    ''' <summary>
    ''' Declared as Object, so callers must cast it to whatever the called method returns.
    ''' </summary>
    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=0)> _
    Public CallMethodResult As Object

    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=1)> _
    Public strMethodParameters As String

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal CallMethodResult As Object, ByVal strMethodParameters As String)
      MyBase.New()
      Me.CallMethodResult = CallMethodResult
      Me.strMethodParameters = strMethodParameters
    End Sub
  End Class
End Namespace

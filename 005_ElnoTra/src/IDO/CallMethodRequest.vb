' Request message for the IDO web service's CallMethod operation, serialized by WCF as a wrapped
' CallMethod element in the service's namespace. The four public fields become body elements in
' their Order values, and the constructors only fill them in.
Imports System.CodeDom.Compiler
Imports System.Diagnostics
Imports System.ServiceModel

Namespace IDO

  <GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
   DebuggerStepThroughAttribute(), _
   MessageContract(WrapperName:="CallMethod", WrapperNamespace:="http://frontstep.com/IDOWebService", IsWrapped:=True)> _
  Public Class CallMethodRequest

    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=0)> _
    Public strSessionToken As String

    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=1)> _
    Public strIDOName As String

    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=2)> _
    Public strMethodName As String

    ''' <summary>
    ''' All method parameters travel as one string; this class does no formatting of its own.
    ''' </summary>
    <MessageBodyMember([Namespace]:="http://frontstep.com/IDOWebService", Order:=3)> _
    Public strMethodParameters As String

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' The argument order matches the body order: session token, IDO name, method name, parameters.
    ''' </summary>
    Public Sub New(ByVal strSessionToken As String, ByVal strIDOName As String, ByVal strMethodName As String, ByVal strMethodParameters As String)
      MyBase.New()
      Me.strSessionToken = strSessionToken
      Me.strIDOName = strIDOName
      Me.strMethodName = strMethodName
      Me.strMethodParameters = strMethodParameters
    End Sub
  End Class
End Namespace

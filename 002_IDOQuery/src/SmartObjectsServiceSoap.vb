Imports System.ServiceModel

''' <summary>
''' The IDO web service's contract that WebServiceClientBase implements. The namespace and the
''' actions are the service's own, so every Action must equal its SOAP action exactly.
''' </summary>
<ServiceContract([Namespace]:="http://frontstep.com/IDOWebService")>
Public Interface SmartObjectsServiceSoap

    ''' <summary>
    ''' ReplyAction "*" lets WCF accept the reply whatever its action header is, and SupportFaults
    ''' lets SOAP faults be read through the XmlSerializer; all five operations use these settings.
    ''' </summary>
    <OperationContract(Action:="http://frontstep.com/IDOWebService/GetConfigurationNames", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function GetConfigurationNames() As String()

    ''' <summary>
    ''' The user ID, password and configuration name are sent as plain string parameters in the SOAP
    ''' body.
    ''' </summary>
    <OperationContract(Action:="http://frontstep.com/IDOWebService/CreateSessionToken", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function CreateSessionToken(strUserId As String, strPswd As String, strConfig As String) As String

    ''' <summary>
    ''' The DataSet comes back through the XmlSerializer, and the filter, order and post-query
    ''' method strings are passed on unchanged.
    ''' </summary>
    <OperationContract(Action:="http://frontstep.com/IDOWebService/LoadDataSet", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function LoadDataSet(strSessionToken As String, strIDOName As String, strPropertyList As String, strFilter As String, strOrderBy As String, strPostQueryMethod As String, iRecordCap As Integer) As DataSet

    ''' <summary>
    ''' The returned DataSet is a new deserialized object, not updateDataSet.
    ''' </summary>
    <OperationContract(Action:="http://frontstep.com/IDOWebService/SaveDataSet", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function SaveDataSet(strSessionToken As String, updateDataSet As DataSet, refreshAfterSave As Boolean, strCustomInsert As String, strCustomUpdate As String, strCustomDelete As String) As DataSet

    ''' <summary>
    ''' Because strMethodParameters is ByRef, WCF treats it as an in/out parameter, so the string
    ''' the service returns replaces the caller's value after the call.
    ''' </summary>
    <OperationContract(Action:="http://frontstep.com/IDOWebService/CallMethod", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function CallMethod(strSessionToken As String, strIDOName As String, strMethodName As String, ByRef strMethodParameters As String) As Object

End Interface

' Defines the client-side WCF contract for a SOAP web service. It lists configuration names,
' issues a session token for a user id, password and configuration, loads and saves DataSets by
' IDO name, and calls a named method. The string returned by CreateSessionToken is the first
' argument of LoadDataSet and SaveDataSet, so a token must be obtained before either is called.
' Every operation uses XmlSerializer formatting with faults enabled.
Option Strict On
Option Explicit On

Imports System.ServiceModel

Namespace IDO
    
    ''' <summary>
    ''' ConfigurationName is the contract name that a client endpoint in the application
    ''' configuration must use to bind to this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://frontstep.com/IDOWebService", ConfigurationName:="IDO.IDOWebServiceSoap")>  _
    Public Interface IDOWebServiceSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://frontstep.com/IDOWebService/GetConfigurationNames", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetConfigurationNames() As String()
        
        ''' <summary>
        ''' The user id, password and configuration name go to the service as plain string
        ''' parameters, and the token comes back as a string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://frontstep.com/IDOWebService/CreateSessionToken", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CreateSessionToken(ByVal strUserId As String, ByVal strPswd As String, ByVal strConfig As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://frontstep.com/IDOWebService/LoadDataSet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function LoadDataSet(ByVal strSessionToken As String, ByVal strIDOName As String, ByVal strPropertyList As String, ByVal strFilter As String, ByVal strOrderBy As String, ByVal strPostQueryMethod As String, ByVal iRecordCap As Integer) As System.Data.DataSet
        
        ''' <summary>
        ''' The DataSet passed in carries the changes to send, and a DataSet comes back as the
        ''' result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://frontstep.com/IDOWebService/SaveDataSet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SaveDataSet(ByVal strSessionToken As String, ByVal updateDataSet As System.Data.DataSet, ByVal refreshAfterSave As Boolean, ByVal strCustomInsert As String, ByVal strCustomUpdate As String, ByVal strCustomDelete As String) As System.Data.DataSet
        
        ''' <summary>
        ''' Unlike the other operations, this one takes and returns wrapper message types instead of
        ''' separate parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://frontstep.com/IDOWebService/CallMethod", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CallMethod(ByVal request As CallMethodRequest) As CallMethodResponse
    End Interface
    
End Namespace

''' <summary>
''' Abstract WCF client for the SmartObjects SOAP contract. It declares the five contract operations
''' as MustOverride, leaving each derived client to supply how they are carried out. Its only
''' constructor hands the binding and endpoint address to ClientBase, which builds the channel that
''' implementations can use.
''' </summary>
Public MustInherit Class WebServiceClientBase
    Inherits System.ServiceModel.ClientBase(Of SmartObjectsServiceSoap)
    Implements SmartObjectsServiceSoap


    ''' <summary>
    ''' ByRef lets an implementation pass an updated parameter string back to the caller alongside
    ''' the returned object.
    ''' </summary>
    Public MustOverride Function CallMethod(strSessionToken As String, strIDOName As String, strMethodName As String, ByRef strMethodParameters As String) As Object Implements SmartObjectsServiceSoap.CallMethod

    Public MustOverride Function CreateSessionToken(strUserId As String, strPswd As String, strConfig As String) As String Implements SmartObjectsServiceSoap.CreateSessionToken

    Public MustOverride Function GetConfigurationNames() As String() Implements SmartObjectsServiceSoap.GetConfigurationNames

    Public MustOverride Function LoadDataSet(strSessionToken As String, strIDOName As String, strPropertyList As String, strFilter As String, strOrderBy As String, strPostQueryMethod As String, iRecordCap As Integer) As System.Data.DataSet Implements SmartObjectsServiceSoap.LoadDataSet

    Public MustOverride Function SaveDataSet(strSessionToken As String, updateDataSet As System.Data.DataSet, refreshAfterSave As Boolean, strCustomInsert As String, strCustomUpdate As String, strCustomDelete As String) As System.Data.DataSet Implements SmartObjectsServiceSoap.SaveDataSet

    ''' <summary>
    ''' Protected, so only derived clients can construct it.
    ''' </summary>
    Protected Sub New(binding As System.ServiceModel.Channels.Binding, remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub


End Class

Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Private tablePullItemSim As PullItemSimDataTable

    Private tablePullItemSimForecast As PullItemSimForecastDataTable

    Private tablePullItemSimHistory As PullItemSimHistoryDataTable

    Private tableOutputData As OutputDataDataTable

    Private tableOutputTotals As OutputTotalsDataTable

    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("PullItemSim")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimDataTable(ds.Tables("PullItemSim")))
            End If
            If (Not (ds.Tables("PullItemSimForecast")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimForecastDataTable(ds.Tables("PullItemSimForecast")))
            End If
            If (Not (ds.Tables("PullItemSimHistory")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimHistoryDataTable(ds.Tables("PullItemSimHistory")))
            End If
            If (Not (ds.Tables("OutputData")) Is Nothing) Then
                MyBase.Tables.Add(New OutputDataDataTable(ds.Tables("OutputData")))
            End If
            If (Not (ds.Tables("OutputTotals")) Is Nothing) Then
                MyBase.Tables.Add(New OutputTotalsDataTable(ds.Tables("OutputTotals")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property PullItemSim() As PullItemSimDataTable
        Get
            Return Me.tablePullItemSim
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property PullItemSimForecast() As PullItemSimForecastDataTable
        Get
            Return Me.tablePullItemSimForecast
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property PullItemSimHistory() As PullItemSimHistoryDataTable
        Get
            Return Me.tablePullItemSimHistory
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property OutputData() As OutputDataDataTable
        Get
            Return Me.tableOutputData
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public ReadOnly Property OutputTotals() As OutputTotalsDataTable
        Get
            Return Me.tableOutputTotals
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As ADUDataSet = CType(MyBase.Clone,ADUDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("PullItemSim")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimDataTable(ds.Tables("PullItemSim")))
            End If
            If (Not (ds.Tables("PullItemSimForecast")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimForecastDataTable(ds.Tables("PullItemSimForecast")))
            End If
            If (Not (ds.Tables("PullItemSimHistory")) Is Nothing) Then
                MyBase.Tables.Add(New PullItemSimHistoryDataTable(ds.Tables("PullItemSimHistory")))
            End If
            If (Not (ds.Tables("OutputData")) Is Nothing) Then
                MyBase.Tables.Add(New OutputDataDataTable(ds.Tables("OutputData")))
            End If
            If (Not (ds.Tables("OutputTotals")) Is Nothing) Then
                MyBase.Tables.Add(New OutputTotalsDataTable(ds.Tables("OutputTotals")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablePullItemSim = CType(MyBase.Tables("PullItemSim"),PullItemSimDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePullItemSim) Is Nothing) Then
                Me.tablePullItemSim.InitVars
            End If
        End If
        Me.tablePullItemSimForecast = CType(MyBase.Tables("PullItemSimForecast"),PullItemSimForecastDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePullItemSimForecast) Is Nothing) Then
                Me.tablePullItemSimForecast.InitVars
            End If
        End If
        Me.tablePullItemSimHistory = CType(MyBase.Tables("PullItemSimHistory"),PullItemSimHistoryDataTable)
        If (initTable = true) Then
            If (Not (Me.tablePullItemSimHistory) Is Nothing) Then
                Me.tablePullItemSimHistory.InitVars
            End If
        End If
        Me.tableOutputData = CType(MyBase.Tables("OutputData"),OutputDataDataTable)
        If (initTable = true) Then
            If (Not (Me.tableOutputData) Is Nothing) Then
                Me.tableOutputData.InitVars
            End If
        End If
        Me.tableOutputTotals = CType(MyBase.Tables("OutputTotals"),OutputTotalsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableOutputTotals) Is Nothing) Then
                Me.tableOutputTotals.InitVars
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = "ADUDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ADUDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablePullItemSim = New PullItemSimDataTable()
        MyBase.Tables.Add(Me.tablePullItemSim)
        Me.tablePullItemSimForecast = New PullItemSimForecastDataTable()
        MyBase.Tables.Add(Me.tablePullItemSimForecast)
        Me.tablePullItemSimHistory = New PullItemSimHistoryDataTable()
        MyBase.Tables.Add(Me.tablePullItemSimHistory)
        Me.tableOutputData = New OutputDataDataTable()
        MyBase.Tables.Add(Me.tableOutputData)
        Me.tableOutputTotals = New OutputTotalsDataTable()
        MyBase.Tables.Add(Me.tableOutputTotals)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializePullItemSim() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializePullItemSimForecast() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializePullItemSimHistory() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeOutputData() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeOutputTotals() As Boolean
        Return false
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As ADUDataSet = New ADUDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Catch ex As Global.System.Exception
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class PullItemSimDataTable
        Inherits Global.System.Data.TypedTableBase(Of PullItemSimRow)
        
        Private columnwhse As Global.System.Data.DataColumn

        Private columnpull_item As Global.System.Data.DataColumn

        Private columnadu As Global.System.Data.DataColumn

        Private columnmax_supply As Global.System.Data.DataColumn

        Private columnlast_calc As Global.System.Data.DataColumn

        Private columntrigger_point As Global.System.Data.DataColumn

        Private columnstrategic_buffer As Global.System.Data.DataColumn

        Private columnsafety_stock As Global.System.Data.DataColumn

        Private columnbuffer_status As Global.System.Data.DataColumn

        Private columnstd_dev As Global.System.Data.DataColumn

        Private columnservice_level As Global.System.Data.DataColumn

        Private columnon_hand_status As Global.System.Data.DataColumn

        Private columnOnHandActionQty As Global.System.Data.DataColumn

        Private columnNum_Of_Orders As Global.System.Data.DataColumn

        Private columnBufferActionQty As Global.System.Data.DataColumn

        Private columnTaktTime As Global.System.Data.DataColumn

        Private columnBetaFactor As Global.System.Data.DataColumn

        Private columnSupply_Days As Global.System.Data.DataColumn

        Private columnSupply_Through As Global.System.Data.DataColumn

        Private columnOn_Hand_Days As Global.System.Data.DataColumn

        Private columnOn_Hand_Through As Global.System.Data.DataColumn

        Private columnDC_A As Global.System.Data.DataColumn

        Private columnDC_B As Global.System.Data.DataColumn

        Private columnDC_C As Global.System.Data.DataColumn

        Private columnqty_on_hand As Global.System.Data.DataColumn

        Private columnlead_time As Global.System.Data.DataColumn

        Private columnorder_min As Global.System.Data.DataColumn

        Private columnorder_mult As Global.System.Data.DataColumn

        Private columnqty_ordered As Global.System.Data.DataColumn

        Private columndays_supply As Global.System.Data.DataColumn

        Private columndescription As Global.System.Data.DataColumn

        Private columnlow_level As Global.System.Data.DataColumn

        Private columnmatl_type As Global.System.Data.DataColumn

        Private columnplan_code As Global.System.Data.DataColumn

        Private columnp_m_t_code As Global.System.Data.DataColumn

        Private columnproduct_code As Global.System.Data.DataColumn

        Private columnunit_cost As Global.System.Data.DataColumn

        Private columnCV As Global.System.Data.DataColumn

        Private columntotal_data_points As Global.System.Data.DataColumn

        Private Shared columnlast_calc_defaultValue As Date = Global.System.DateTime.Parse("0001-01-01T00:00:00")

        Private Shared columnTaktTime_defaultValue As Date = Global.System.DateTime.Parse("0001-01-01T00:00:00")

        Private Shared columnSupply_Through_defaultValue As Date = Global.System.DateTime.Parse("0001-01-01T00:00:00")

        Private Shared columnOn_Hand_Through_defaultValue As Date = Global.System.DateTime.Parse("0001-01-01T00:00:00")

        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event PullItemSimRowChanging As PullItemSimRowChangeEventHandler

        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event PullItemSimRowChanged As PullItemSimRowChangeEventHandler

        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event PullItemSimRowDeleting As PullItemSimRowChangeEventHandler

        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event PullItemSimRowDeleted As PullItemSimRowChangeEventHandler

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "PullItemSim"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property WhseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnwhse
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Pull_itemColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpull_item
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AduColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnadu
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Max_supplyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmax_supply
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Last_calcColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlast_calc
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Trigger_pointColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrigger_point
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Strategic_bufferColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstrategic_buffer
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Safety_stockColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsafety_stock
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Buffer_statusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbuffer_status
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Std_devColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstd_dev
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Service_levelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnservice_level
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property On_hand_statusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnon_hand_status
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OnHandActionQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnHandActionQty
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Num_Of_OrdersColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNum_Of_Orders
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BufferActionQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBufferActionQty
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TaktTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTaktTime
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BetaFactorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBetaFactor
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Supply_DaysColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupply_Days
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Supply_ThroughColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupply_Through
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property On_Hand_DaysColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Days
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property On_Hand_ThroughColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Through
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DC_AColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDC_A
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DC_BColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDC_B
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DC_CColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDC_C
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Qty_on_handColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnqty_on_hand
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Lead_timeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlead_time
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Order_minColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnorder_min
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Order_multColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnorder_mult
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Qty_orderedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnqty_ordered
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Days_supplyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndays_supply
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndescription
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Low_levelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlow_level
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Matl_typeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmatl_type
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Plan_codeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnplan_code
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property P_m_t_codeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnp_m_t_code
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Product_codeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproduct_code
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Unit_costColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnunit_cost
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CVColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCV
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Total_data_pointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntotal_data_points
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As PullItemSimRow
            Get
                Return CType(Me.Rows(index),PullItemSimRow)
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddPullItemSimRow(ByVal row As PullItemSimRow)
            Me.Rows.Add(row)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddPullItemSimRow(ByVal whse As String, ByVal pull_item As String, ByVal adu As Decimal, ByVal max_supply As Decimal, ByVal last_calc As Date, ByVal trigger_point As Decimal, ByVal strategic_buffer As Decimal, ByVal safety_stock As Decimal, ByVal buffer_status As String, ByVal std_dev As Decimal, ByVal service_level As Decimal, ByVal on_hand_status As String, ByVal OnHandActionQty As Decimal, ByVal Num_Of_Orders As Decimal, ByVal BufferActionQty As Decimal, ByVal TaktTime As Date, ByVal BetaFactor As Decimal, ByVal Supply_Days As Integer, ByVal Supply_Through As Date, ByVal On_Hand_Days As Integer, ByVal On_Hand_Through As Date, ByVal DC_A As Integer, ByVal DC_B As Integer, ByVal DC_C As Integer, ByVal qty_on_hand As Decimal, ByVal lead_time As Integer, ByVal order_min As Decimal, ByVal order_mult As Decimal, ByVal qty_ordered As Decimal, ByVal days_supply As Decimal, ByVal description As String, ByVal low_level As Decimal, ByVal matl_type As String, ByVal plan_code As String, ByVal p_m_t_code As String, ByVal product_code As String, ByVal unit_cost As Decimal, ByVal CV As Decimal, ByVal total_data_points As Integer) As PullItemSimRow
            Dim rowPullItemSimRow As PullItemSimRow = CType(Me.NewRow,PullItemSimRow)
            Dim columnValuesArray() As Object = New Object() {whse, pull_item, adu, max_supply, last_calc, trigger_point, strategic_buffer, safety_stock, buffer_status, std_dev, service_level, on_hand_status, OnHandActionQty, Num_Of_Orders, BufferActionQty, TaktTime, BetaFactor, Supply_Days, Supply_Through, On_Hand_Days, On_Hand_Through, DC_A, DC_B, DC_C, qty_on_hand, lead_time, order_min, order_mult, qty_ordered, days_supply, description, low_level, matl_type, plan_code, p_m_t_code, product_code, unit_cost, CV, total_data_points}
            rowPullItemSimRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowPullItemSimRow)
            Return rowPullItemSimRow
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As PullItemSimDataTable = CType(MyBase.Clone,PullItemSimDataTable)
            cln.InitVars
            Return cln
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New PullItemSimDataTable()
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnwhse = MyBase.Columns("whse")
            Me.columnpull_item = MyBase.Columns("pull_item")
            Me.columnadu = MyBase.Columns("adu")
            Me.columnmax_supply = MyBase.Columns("max_supply")
            Me.columnlast_calc = MyBase.Columns("last_calc")
            Me.columntrigger_point = MyBase.Columns("trigger_point")
            Me.columnstrategic_buffer = MyBase.Columns("strategic_buffer")
            Me.columnsafety_stock = MyBase.Columns("safety_stock")
            Me.columnbuffer_status = MyBase.Columns("buffer_status")
            Me.columnstd_dev = MyBase.Columns("std_dev")
            Me.columnservice_level = MyBase.Columns("service_level")
            Me.columnon_hand_status = MyBase.Columns("on_hand_status")
            Me.columnOnHandActionQty = MyBase.Columns("OnHandActionQty")
            Me.columnNum_Of_Orders = MyBase.Columns("Num_Of_Orders")
            Me.columnBufferActionQty = MyBase.Columns("BufferActionQty")
            Me.columnTaktTime = MyBase.Columns("TaktTime")
            Me.columnBetaFactor = MyBase.Columns("BetaFactor")
            Me.columnSupply_Days = MyBase.Columns("Supply_Days")
            Me.columnSupply_Through = MyBase.Columns("Supply_Through")
            Me.columnOn_Hand_Days = MyBase.Columns("On_Hand_Days")
            Me.columnOn_Hand_Through = MyBase.Columns("On_Hand_Through")
            Me.columnDC_A = MyBase.Columns("DC_A")
            Me.columnDC_B = MyBase.Columns("DC_B")
            Me.columnDC_C = MyBase.Columns("DC_C")
            Me.columnqty_on_hand = MyBase.Columns("qty_on_hand")
            Me.columnlead_time = MyBase.Columns("lead_time")
            Me.columnorder_min = MyBase.Columns("order_min")
            Me.columnorder_mult = MyBase.Columns("order_mult")
            Me.columnqty_ordered = MyBase.Columns("qty_ordered")
            Me.columndays_supply = MyBase.Columns("days_supply")
            Me.columndescription = MyBase.Columns("description")
            Me.columnlow_level = MyBase.Columns("low_level")
            Me.columnmatl_type = MyBase.Columns("matl_type")
            Me.columnplan_code = MyBase.Columns("plan_code")
            Me.columnp_m_t_code = MyBase.Columns("p_m_t_code")
            Me.columnproduct_code = MyBase.Columns("product_code")
            Me.columnunit_cost = MyBase.Columns("unit_cost")
            Me.columnCV = MyBase.Columns("CV")
            Me.columntotal_data_points = MyBase.Columns("total_data_points")
        End Sub

    End Class

End Class

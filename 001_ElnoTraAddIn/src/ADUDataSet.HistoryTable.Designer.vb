Option Strict Off
Option Explicit On

Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PullItemSimForecastDataTable
        Inherits Global.System.Data.TypedTableBase(Of PullItemSimForecastRow)
        
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ADUDataSet = New ADUDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "PullItemSimForecastDataTable"
            type.Attributes.Add(attribute2)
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
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class PullItemSimHistoryDataTable
        Inherits Global.System.Data.TypedTableBase(Of PullItemSimHistoryRow)
        
        Private columnwhse As Global.System.Data.DataColumn
        
        Private columnpull_item As Global.System.Data.DataColumn
        
        Private columnPullItemDate As Global.System.Data.DataColumn
        
        Private columnPullItemQty As Global.System.Data.DataColumn
        
        Private Shared columnPullItemDate_defaultValue As Date = Date.Parse("0001-01-01T00:00:00")
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "PullItemSimHistory"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property WhseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnwhse
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Pull_itemColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpull_item
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PullItemDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPullItemDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PullItemQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPullItemQty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As PullItemSimHistoryRow
            Get
                Return CType(Me.Rows(index),PullItemSimHistoryRow)
            End Get
        End Property
        
        Public Event PullItemSimHistoryRowChanging As PullItemSimHistoryRowChangeEventHandler
        
        Public Event PullItemSimHistoryRowChanged As PullItemSimHistoryRowChangeEventHandler
        
        Public Event PullItemSimHistoryRowDeleting As PullItemSimHistoryRowChangeEventHandler
        
        Public Event PullItemSimHistoryRowDeleted As PullItemSimHistoryRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddPullItemSimHistoryRow(ByVal row As PullItemSimHistoryRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddPullItemSimHistoryRow(ByVal whse As String, ByVal pull_item As String, ByVal PullItemDate As Date, ByVal PullItemQty As Decimal) As PullItemSimHistoryRow
            Dim rowPullItemSimHistoryRow As PullItemSimHistoryRow = CType(Me.NewRow,PullItemSimHistoryRow)
            Dim columnValuesArray() As Object = New Object() {whse, pull_item, PullItemDate, PullItemQty}
            rowPullItemSimHistoryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowPullItemSimHistoryRow)
            Return rowPullItemSimHistoryRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As PullItemSimHistoryDataTable = CType(MyBase.Clone,PullItemSimHistoryDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New PullItemSimHistoryDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnwhse = MyBase.Columns("whse")
            Me.columnpull_item = MyBase.Columns("pull_item")
            Me.columnPullItemDate = MyBase.Columns("PullItemDate")
            Me.columnPullItemQty = MyBase.Columns("PullItemQty")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnwhse = New Global.System.Data.DataColumn("whse", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnwhse)
            Me.columnpull_item = New Global.System.Data.DataColumn("pull_item", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpull_item)
            Me.columnPullItemDate = New Global.System.Data.DataColumn("PullItemDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPullItemDate)
            Me.columnPullItemQty = New Global.System.Data.DataColumn("PullItemQty", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPullItemQty)
            Me.columnwhse.DefaultValue = CType("""""",String)
            Me.columnpull_item.DefaultValue = CType("""""",String)
            Me.columnPullItemDate.DefaultValue = CType(PullItemSimHistoryDataTable.columnPullItemDate_defaultValue,Date)
            Me.columnPullItemQty.DefaultValue = CType(0,Decimal)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewPullItemSimHistoryRow() As PullItemSimHistoryRow
            Return CType(Me.NewRow,PullItemSimHistoryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PullItemSimHistoryRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PullItemSimHistoryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.PullItemSimHistoryRowChangedEvent) Is Nothing) Then
                RaiseEvent PullItemSimHistoryRowChanged(Me, New PullItemSimHistoryRowChangeEvent(CType(e.Row,PullItemSimHistoryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.PullItemSimHistoryRowChangingEvent) Is Nothing) Then
                RaiseEvent PullItemSimHistoryRowChanging(Me, New PullItemSimHistoryRowChangeEvent(CType(e.Row,PullItemSimHistoryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.PullItemSimHistoryRowDeletedEvent) Is Nothing) Then
                RaiseEvent PullItemSimHistoryRowDeleted(Me, New PullItemSimHistoryRowChangeEvent(CType(e.Row,PullItemSimHistoryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.PullItemSimHistoryRowDeletingEvent) Is Nothing) Then
                RaiseEvent PullItemSimHistoryRowDeleting(Me, New PullItemSimHistoryRowChangeEvent(CType(e.Row,PullItemSimHistoryRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovePullItemSimHistoryRow(ByVal row As PullItemSimHistoryRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ADUDataSet = New ADUDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "PullItemSimHistoryDataTable"
            type.Attributes.Add(attribute2)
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
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class OutputDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of OutputDataRow)
        
        Private columnPull_Item As Global.System.Data.DataColumn
        
        Private columnDescription As Global.System.Data.DataColumn
        
        Private columnADU As Global.System.Data.DataColumn
        
        Private columnStd_Dev As Global.System.Data.DataColumn
        
        Private columnCV As Global.System.Data.DataColumn
        
        Private columnPopularity_Index As Global.System.Data.DataColumn
        
        Private columnCost As Global.System.Data.DataColumn
        
        Private columnADU_Cost As Global.System.Data.DataColumn
        
        Private columnWhse As Global.System.Data.DataColumn
        
        Private columnLevel_Code As Global.System.Data.DataColumn
        
        Private columnPlanner As Global.System.Data.DataColumn
        
        Private columnProduct_Code As Global.System.Data.DataColumn
        
        Private columnSource As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        Private columnLead_Time As Global.System.Data.DataColumn
        
        Private columnDays_Supply As Global.System.Data.DataColumn
        
        Private columnQty_On_Hand As Global.System.Data.DataColumn
        
        Private columnQty_On_Order As Global.System.Data.DataColumn
        
        Private columnService_Level As Global.System.Data.DataColumn
        
        Private columnSafety_Stock As Global.System.Data.DataColumn
        
        Private columnStrategic_Buffer As Global.System.Data.DataColumn
        
        Private columnTrigger_Point As Global.System.Data.DataColumn
        
        Private columnMax_Supply As Global.System.Data.DataColumn
        
        Private columnBuffer_Status As Global.System.Data.DataColumn
        
        Private columnBuffer_Action_Qty As Global.System.Data.DataColumn
        
        Private columnOn_Hand_Status As Global.System.Data.DataColumn
        
        Private columnOn_Hand_Action_Qty As Global.System.Data.DataColumn
        
        Private columnSupply_Days As Global.System.Data.DataColumn
        
        Private columnSupply_Through As Global.System.Data.DataColumn
        
        Private columnOn_Hand_Days As Global.System.Data.DataColumn
        
        Private columnOn_Hand_Through As Global.System.Data.DataColumn
        
        Private columnExcess_Inventory As Global.System.Data.DataColumn
        
        Private columnExcess_Orders As Global.System.Data.DataColumn
        
        Private columnOn_Hand_Dollars As Global.System.Data.DataColumn
        
        Private columnOn_Order_Dollars As Global.System.Data.DataColumn
        
        Private columnHistory13 As Global.System.Data.DataColumn
        
        Private columnHistory12 As Global.System.Data.DataColumn
        
        Private columnHistory11 As Global.System.Data.DataColumn
        
        Private columnHistory10 As Global.System.Data.DataColumn
        
        Private columnHistory9 As Global.System.Data.DataColumn
        
        Private columnHistory8 As Global.System.Data.DataColumn
        
        Private columnHistory7 As Global.System.Data.DataColumn
        
        Private columnHistory6 As Global.System.Data.DataColumn
        
        Private columnHistory5 As Global.System.Data.DataColumn
        
        Private columnHistory4 As Global.System.Data.DataColumn
        
        Private columnHistory3 As Global.System.Data.DataColumn
        
        Private columnHistory2 As Global.System.Data.DataColumn
        
        Private columnHistory1 As Global.System.Data.DataColumn
        
        Private columnHistoryThisWeek As Global.System.Data.DataColumn
        
        Private columnFuture1 As Global.System.Data.DataColumn
        
        Private columnFuture2 As Global.System.Data.DataColumn
        
        Private columnFuture3 As Global.System.Data.DataColumn
        
        Private columnFuture4 As Global.System.Data.DataColumn
        
        Private columnExcess_Inventory_Reduction_Timeline As Global.System.Data.DataColumn
        
        Private columnExcess_Inventory_Cost As Global.System.Data.DataColumn
        
        Private columnWeek1 As Global.System.Data.DataColumn
        
        Private columnWeek2 As Global.System.Data.DataColumn
        
        Private columnWeek3 As Global.System.Data.DataColumn
        
        Private columnWeek4 As Global.System.Data.DataColumn
        
        Private columnWeek5 As Global.System.Data.DataColumn
        
        Private columnWeek6 As Global.System.Data.DataColumn
        
        Private columnWeek7 As Global.System.Data.DataColumn
        
        Private columnWeek8 As Global.System.Data.DataColumn
        
        Private columnWeek9 As Global.System.Data.DataColumn
        
        Private columnWeek10 As Global.System.Data.DataColumn
        
        Private columnWeek11 As Global.System.Data.DataColumn
        
        Private columnWeek12 As Global.System.Data.DataColumn
        
        Private columnWeek13 As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "OutputData"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Pull_ItemColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPull_Item
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ADUColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnADU
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Std_DevColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStd_Dev
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CVColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCV
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Popularity_IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPopularity_Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ADU_CostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnADU_Cost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property WhseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWhse
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Level_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLevel_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PlannerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPlanner
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Product_CodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduct_Code
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SourceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSource
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Lead_TimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLead_Time
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Days_SupplyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDays_Supply
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Qty_On_HandColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQty_On_Hand
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Qty_On_OrderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQty_On_Order
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Service_LevelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnService_Level
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Safety_StockColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSafety_Stock
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Strategic_BufferColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStrategic_Buffer
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Trigger_PointColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTrigger_Point
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Max_SupplyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMax_Supply
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Buffer_StatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBuffer_Status
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Buffer_Action_QtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBuffer_Action_Qty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Hand_StatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Status
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Hand_Action_QtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Action_Qty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Supply_DaysColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupply_Days
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Supply_ThroughColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupply_Through
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Hand_DaysColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Days
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Hand_ThroughColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Through
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Excess_InventoryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcess_Inventory
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Excess_OrdersColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcess_Orders
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Hand_DollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Hand_Dollars
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property On_Order_DollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOn_Order_Dollars
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History13Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory13
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History12Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory12
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History11Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory11
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History10Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory10
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory9
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History8Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory8
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory7
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory6
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory5
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory4
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property History3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory3
            End Get
        End Property
        
    End Class
    
End Class

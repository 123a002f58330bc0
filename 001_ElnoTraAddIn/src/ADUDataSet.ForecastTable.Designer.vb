Option Strict Off
Option Explicit On

Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PullItemSimDataTable
        Inherits Global.System.Data.TypedTableBase(Of PullItemSimRow)
        
        Private Sub InitClass()
            Me.columnwhse = New Global.System.Data.DataColumn("whse", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnwhse)
            Me.columnpull_item = New Global.System.Data.DataColumn("pull_item", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpull_item)
            Me.columnadu = New Global.System.Data.DataColumn("adu", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadu)
            Me.columnmax_supply = New Global.System.Data.DataColumn("max_supply", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmax_supply)
            Me.columnlast_calc = New Global.System.Data.DataColumn("last_calc", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlast_calc)
            Me.columntrigger_point = New Global.System.Data.DataColumn("trigger_point", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrigger_point)
            Me.columnstrategic_buffer = New Global.System.Data.DataColumn("strategic_buffer", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstrategic_buffer)
            Me.columnsafety_stock = New Global.System.Data.DataColumn("safety_stock", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsafety_stock)
            Me.columnbuffer_status = New Global.System.Data.DataColumn("buffer_status", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbuffer_status)
            Me.columnstd_dev = New Global.System.Data.DataColumn("std_dev", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstd_dev)
            Me.columnservice_level = New Global.System.Data.DataColumn("service_level", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnservice_level)
            Me.columnon_hand_status = New Global.System.Data.DataColumn("on_hand_status", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnon_hand_status)
            Me.columnOnHandActionQty = New Global.System.Data.DataColumn("OnHandActionQty", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnHandActionQty)
            Me.columnNum_Of_Orders = New Global.System.Data.DataColumn("Num_Of_Orders", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNum_Of_Orders)
            Me.columnBufferActionQty = New Global.System.Data.DataColumn("BufferActionQty", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBufferActionQty)
            Me.columnTaktTime = New Global.System.Data.DataColumn("TaktTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTaktTime)
            Me.columnBetaFactor = New Global.System.Data.DataColumn("BetaFactor", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBetaFactor)
            Me.columnSupply_Days = New Global.System.Data.DataColumn("Supply_Days", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupply_Days)
            Me.columnSupply_Through = New Global.System.Data.DataColumn("Supply_Through", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupply_Through)
            Me.columnOn_Hand_Days = New Global.System.Data.DataColumn("On_Hand_Days", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Days)
            Me.columnOn_Hand_Through = New Global.System.Data.DataColumn("On_Hand_Through", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Through)
            Me.columnDC_A = New Global.System.Data.DataColumn("DC_A", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDC_A)
            Me.columnDC_B = New Global.System.Data.DataColumn("DC_B", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDC_B)
            Me.columnDC_C = New Global.System.Data.DataColumn("DC_C", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDC_C)
            Me.columnqty_on_hand = New Global.System.Data.DataColumn("qty_on_hand", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnqty_on_hand)
            Me.columnlead_time = New Global.System.Data.DataColumn("lead_time", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlead_time)
            Me.columnorder_min = New Global.System.Data.DataColumn("order_min", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorder_min)
            Me.columnorder_mult = New Global.System.Data.DataColumn("order_mult", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorder_mult)
            Me.columnqty_ordered = New Global.System.Data.DataColumn("qty_ordered", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnqty_ordered)
            Me.columndays_supply = New Global.System.Data.DataColumn("days_supply", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndays_supply)
            Me.columndescription = New Global.System.Data.DataColumn("description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndescription)
            Me.columnlow_level = New Global.System.Data.DataColumn("low_level", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlow_level)
            Me.columnmatl_type = New Global.System.Data.DataColumn("matl_type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmatl_type)
            Me.columnplan_code = New Global.System.Data.DataColumn("plan_code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnplan_code)
            Me.columnp_m_t_code = New Global.System.Data.DataColumn("p_m_t_code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnp_m_t_code)
            Me.columnproduct_code = New Global.System.Data.DataColumn("product_code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproduct_code)
            Me.columnunit_cost = New Global.System.Data.DataColumn("unit_cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnunit_cost)
            Me.columnCV = New Global.System.Data.DataColumn("CV", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCV)
            Me.columntotal_data_points = New Global.System.Data.DataColumn("total_data_points", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntotal_data_points)
            Me.columnwhse.DefaultValue = CType("""""",String)
            Me.columnpull_item.DefaultValue = CType("""""",String)
            Me.columnadu.DefaultValue = CType(0,Decimal)
            Me.columnmax_supply.DefaultValue = CType(0,Decimal)
            Me.columnlast_calc.DefaultValue = PullItemSimDataTable.columnlast_calc_defaultValue
            Me.columntrigger_point.DefaultValue = CType(0,Decimal)
            Me.columnstrategic_buffer.DefaultValue = CType(0,Decimal)
            Me.columnsafety_stock.DefaultValue = CType(0,Decimal)
            Me.columnbuffer_status.DefaultValue = CType("0",String)
            Me.columnstd_dev.DefaultValue = CType(0,Decimal)
            Me.columnservice_level.DefaultValue = CType(0,Decimal)
            Me.columnon_hand_status.DefaultValue = CType("""""",String)
            Me.columnOnHandActionQty.DefaultValue = CType(0,Decimal)
            Me.columnNum_Of_Orders.DefaultValue = CType(0,Decimal)
            Me.columnBufferActionQty.DefaultValue = CType(0,Decimal)
            Me.columnTaktTime.DefaultValue = PullItemSimDataTable.columnTaktTime_defaultValue
            Me.columnBetaFactor.DefaultValue = CType(0,Decimal)
            Me.columnSupply_Days.DefaultValue = CType(0,Integer)
            Me.columnSupply_Through.DefaultValue = PullItemSimDataTable.columnSupply_Through_defaultValue
            Me.columnOn_Hand_Days.DefaultValue = CType(0,Integer)
            Me.columnOn_Hand_Through.DefaultValue = PullItemSimDataTable.columnOn_Hand_Through_defaultValue
            Me.columnDC_A.DefaultValue = CType(0,Integer)
            Me.columnDC_B.DefaultValue = CType(0,Integer)
            Me.columnDC_C.DefaultValue = CType(0,Integer)
            Me.columnqty_on_hand.DefaultValue = CType(0,Decimal)
            Me.columnlead_time.DefaultValue = CType(0,Integer)
            Me.columnorder_min.DefaultValue = CType(0,Decimal)
            Me.columnorder_mult.DefaultValue = CType(0,Decimal)
            Me.columnqty_ordered.DefaultValue = CType(0,Decimal)
            Me.columndays_supply.DefaultValue = CType(0,Decimal)
            Me.columndescription.DefaultValue = CType("""""",String)
            Me.columnlow_level.DefaultValue = CType(0,Decimal)
            Me.columnmatl_type.DefaultValue = CType("""""",String)
            Me.columnplan_code.DefaultValue = CType("""""",String)
            Me.columnp_m_t_code.DefaultValue = CType("""""",String)
            Me.columnproduct_code.DefaultValue = CType("""""",String)
            Me.columnunit_cost.DefaultValue = CType(0,Decimal)
            Me.columnCV.DefaultValue = CType(0,Decimal)
            Me.columntotal_data_points.DefaultValue = CType(0,Integer)
        End Sub
        
        Public Function NewPullItemSimRow() As PullItemSimRow
            Return CType(Me.NewRow,PullItemSimRow)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PullItemSimRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PullItemSimRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.PullItemSimRowChangedEvent) Is Nothing) Then
                RaiseEvent PullItemSimRowChanged(Me, New PullItemSimRowChangeEvent(CType(e.Row,PullItemSimRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.PullItemSimRowChangingEvent) Is Nothing) Then
                RaiseEvent PullItemSimRowChanging(Me, New PullItemSimRowChangeEvent(CType(e.Row,PullItemSimRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.PullItemSimRowDeletedEvent) Is Nothing) Then
                RaiseEvent PullItemSimRowDeleted(Me, New PullItemSimRowChangeEvent(CType(e.Row,PullItemSimRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.PullItemSimRowDeletingEvent) Is Nothing) Then
                RaiseEvent PullItemSimRowDeleting(Me, New PullItemSimRowChangeEvent(CType(e.Row,PullItemSimRow), e.Action))
            End If
        End Sub
        
        Public Sub RemovePullItemSimRow(ByVal row As PullItemSimRow)
            Me.Rows.Remove(row)
        End Sub
        
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As ADUDataSet = New ADUDataSet
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "PullItemSimDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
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
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedTableClassGenerator", "4.0.0.0")>  _
    Partial Public Class PullItemSimForecastDataTable
        Inherits Global.System.Data.TypedTableBase(Of PullItemSimForecastRow)
        
        Private columnwhse As Global.System.Data.DataColumn
        
        Private columnpull_item As Global.System.Data.DataColumn
        
        Private columnPullItemDate As Global.System.Data.DataColumn
        
        Private columnPullItemQty As Global.System.Data.DataColumn
        
        Private Shared columnPullItemDate_defaultValue As Date = Global.System.DateTime.Parse("0001-01-01T00:00:00")
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "PullItemSimForecast"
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As PullItemSimForecastRow
            Get
                Return CType(Me.Rows(index),PullItemSimForecastRow)
            End Get
        End Property
        
        Public Event PullItemSimForecastRowChanging As PullItemSimForecastRowChangeEventHandler
        
        Public Event PullItemSimForecastRowChanged As PullItemSimForecastRowChangeEventHandler
        
        Public Event PullItemSimForecastRowDeleting As PullItemSimForecastRowChangeEventHandler
        
        Public Event PullItemSimForecastRowDeleted As PullItemSimForecastRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddPullItemSimForecastRow(ByVal row As PullItemSimForecastRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddPullItemSimForecastRow(ByVal whse As String, ByVal pull_item As String, ByVal PullItemDate As Date, ByVal PullItemQty As Decimal) As PullItemSimForecastRow
            Dim rowPullItemSimForecastRow As PullItemSimForecastRow = CType(Me.NewRow,PullItemSimForecastRow)
            Dim columnValuesArray() As Object = New Object() {whse, pull_item, PullItemDate, PullItemQty}
            rowPullItemSimForecastRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowPullItemSimForecastRow)
            Return rowPullItemSimForecastRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As PullItemSimForecastDataTable = CType(MyBase.Clone,PullItemSimForecastDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New PullItemSimForecastDataTable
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
            Me.columnPullItemDate.DefaultValue = PullItemSimForecastDataTable.columnPullItemDate_defaultValue
            Me.columnPullItemQty.DefaultValue = CType(0,Decimal)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewPullItemSimForecastRow() As PullItemSimForecastRow
            Return CType(Me.NewRow,PullItemSimForecastRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PullItemSimForecastRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PullItemSimForecastRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.PullItemSimForecastRowChangedEvent) Is Nothing) Then
                RaiseEvent PullItemSimForecastRowChanged(Me, New PullItemSimForecastRowChangeEvent(CType(e.Row,PullItemSimForecastRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.PullItemSimForecastRowChangingEvent) Is Nothing) Then
                RaiseEvent PullItemSimForecastRowChanging(Me, New PullItemSimForecastRowChangeEvent(CType(e.Row,PullItemSimForecastRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.PullItemSimForecastRowDeletedEvent) Is Nothing) Then
                RaiseEvent PullItemSimForecastRowDeleted(Me, New PullItemSimForecastRowChangeEvent(CType(e.Row,PullItemSimForecastRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.PullItemSimForecastRowDeletingEvent) Is Nothing) Then
                RaiseEvent PullItemSimForecastRowDeleting(Me, New PullItemSimForecastRowChangeEvent(CType(e.Row,PullItemSimForecastRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovePullItemSimForecastRow(ByVal row As PullItemSimForecastRow)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class

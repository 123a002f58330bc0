Option Strict Off
Option Explicit On

Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class OutputDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of OutputDataRow)
        
        Private Sub InitClass()
            Me.columnPull_Item = New Global.System.Data.DataColumn("Pull_Item", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPull_Item)
            Me.columnDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescription)
            Me.columnADU = New Global.System.Data.DataColumn("ADU", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnADU)
            Me.columnStd_Dev = New Global.System.Data.DataColumn("Std_Dev", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStd_Dev)
            Me.columnCV = New Global.System.Data.DataColumn("CV", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCV)
            Me.columnPopularity_Index = New Global.System.Data.DataColumn("Popularity_Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPopularity_Index)
            Me.columnCost = New Global.System.Data.DataColumn("Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCost)
            Me.columnADU_Cost = New Global.System.Data.DataColumn("ADU_Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnADU_Cost)
            Me.columnWhse = New Global.System.Data.DataColumn("Whse", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWhse)
            Me.columnLevel_Code = New Global.System.Data.DataColumn("Level_Code", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLevel_Code)
            Me.columnPlanner = New Global.System.Data.DataColumn("Planner", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPlanner)
            Me.columnProduct_Code = New Global.System.Data.DataColumn("Product_Code", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProduct_Code)
            Me.columnSource = New Global.System.Data.DataColumn("Source", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSource)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.columnLead_Time = New Global.System.Data.DataColumn("Lead_Time", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLead_Time)
            Me.columnDays_Supply = New Global.System.Data.DataColumn("Days_Supply", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDays_Supply)
            Me.columnQty_On_Hand = New Global.System.Data.DataColumn("Qty_On_Hand", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQty_On_Hand)
            Me.columnQty_On_Order = New Global.System.Data.DataColumn("Qty_On_Order", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQty_On_Order)
            Me.columnService_Level = New Global.System.Data.DataColumn("Service_Level", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnService_Level)
            Me.columnSafety_Stock = New Global.System.Data.DataColumn("Safety_Stock", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSafety_Stock)
            Me.columnStrategic_Buffer = New Global.System.Data.DataColumn("Strategic_Buffer", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStrategic_Buffer)
            Me.columnTrigger_Point = New Global.System.Data.DataColumn("Trigger_Point", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTrigger_Point)
            Me.columnMax_Supply = New Global.System.Data.DataColumn("Max_Supply", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMax_Supply)
            Me.columnBuffer_Status = New Global.System.Data.DataColumn("Buffer_Status", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBuffer_Status)
            Me.columnBuffer_Action_Qty = New Global.System.Data.DataColumn("Buffer_Action_Qty", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBuffer_Action_Qty)
            Me.columnOn_Hand_Status = New Global.System.Data.DataColumn("On_Hand_Status", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Status)
            Me.columnOn_Hand_Action_Qty = New Global.System.Data.DataColumn("On_Hand_Action_Qty", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Action_Qty)
            Me.columnSupply_Days = New Global.System.Data.DataColumn("Supply_Days", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupply_Days)
            Me.columnSupply_Through = New Global.System.Data.DataColumn("Supply_Through", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupply_Through)
            Me.columnOn_Hand_Days = New Global.System.Data.DataColumn("On_Hand_Days", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Days)
            Me.columnOn_Hand_Through = New Global.System.Data.DataColumn("On_Hand_Through", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Through)
            Me.columnExcess_Inventory = New Global.System.Data.DataColumn("Excess_Inventory", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcess_Inventory)
            Me.columnExcess_Orders = New Global.System.Data.DataColumn("Excess_Orders", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcess_Orders)
            Me.columnOn_Hand_Dollars = New Global.System.Data.DataColumn("On_Hand_Dollars", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Hand_Dollars)
            Me.columnOn_Order_Dollars = New Global.System.Data.DataColumn("On_Order_Dollars", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOn_Order_Dollars)
            Me.columnHistory13 = New Global.System.Data.DataColumn("History13", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory13)
            Me.columnHistory12 = New Global.System.Data.DataColumn("History12", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory12)
            Me.columnHistory11 = New Global.System.Data.DataColumn("History11", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory11)
            Me.columnHistory10 = New Global.System.Data.DataColumn("History10", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory10)
            Me.columnHistory9 = New Global.System.Data.DataColumn("History9", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory9)
            Me.columnHistory8 = New Global.System.Data.DataColumn("History8", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory8)
            Me.columnHistory7 = New Global.System.Data.DataColumn("History7", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory7)
            Me.columnHistory6 = New Global.System.Data.DataColumn("History6", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory6)
            Me.columnHistory5 = New Global.System.Data.DataColumn("History5", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory5)
            Me.columnHistory4 = New Global.System.Data.DataColumn("History4", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory4)
            Me.columnHistory3 = New Global.System.Data.DataColumn("History3", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory3)
            Me.columnHistory2 = New Global.System.Data.DataColumn("History2", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory2)
            Me.columnHistory1 = New Global.System.Data.DataColumn("History1", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistory1)
            Me.columnHistoryThisWeek = New Global.System.Data.DataColumn("HistoryThisWeek", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHistoryThisWeek)
            Me.columnFuture1 = New Global.System.Data.DataColumn("Future1", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFuture1)
            Me.columnFuture2 = New Global.System.Data.DataColumn("Future2", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFuture2)
            Me.columnFuture3 = New Global.System.Data.DataColumn("Future3", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFuture3)
            Me.columnFuture4 = New Global.System.Data.DataColumn("Future4", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFuture4)
            Me.columnExcess_Inventory_Reduction_Timeline = New Global.System.Data.DataColumn("Excess_Inventory_Reduction_Timeline", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcess_Inventory_Reduction_Timeline)
            Me.columnExcess_Inventory_Cost = New Global.System.Data.DataColumn("Excess_Inventory_Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcess_Inventory_Cost)
            Me.columnWeek1 = New Global.System.Data.DataColumn("Week1", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek1)
            Me.columnWeek2 = New Global.System.Data.DataColumn("Week2", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek2)
            Me.columnWeek3 = New Global.System.Data.DataColumn("Week3", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek3)
            Me.columnWeek4 = New Global.System.Data.DataColumn("Week4", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek4)
            Me.columnWeek5 = New Global.System.Data.DataColumn("Week5", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek5)
            Me.columnWeek6 = New Global.System.Data.DataColumn("Week6", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek6)
            Me.columnWeek7 = New Global.System.Data.DataColumn("Week7", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek7)
            Me.columnWeek8 = New Global.System.Data.DataColumn("Week8", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek8)
            Me.columnWeek9 = New Global.System.Data.DataColumn("Week9", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek9)
            Me.columnWeek10 = New Global.System.Data.DataColumn("Week10", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek10)
            Me.columnWeek11 = New Global.System.Data.DataColumn("Week11", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek11)
            Me.columnWeek12 = New Global.System.Data.DataColumn("Week12", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek12)
            Me.columnWeek13 = New Global.System.Data.DataColumn("Week13", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeek13)
            Me.columnPull_Item.Caption = "Item"
            Me.columnPull_Item.DefaultValue = CType("""""", String)
            Me.columnDescription.DefaultValue = CType("""""", String)
            Me.columnADU.DefaultValue = CType(0D, Decimal)
            Me.columnStd_Dev.Caption = "Std Dev"
            Me.columnStd_Dev.DefaultValue = CType(0D, Decimal)
            Me.columnCV.DefaultValue = CType(0D, Decimal)
            Me.columnPopularity_Index.Caption = "Popularity Index"
            Me.columnPopularity_Index.DefaultValue = CType(0, Integer)
            Me.columnCost.DefaultValue = CType(0D, Decimal)
            Me.columnADU_Cost.Caption = "ADU Cost"
            Me.columnADU_Cost.DefaultValue = CType(0D, Decimal)
            Me.columnWhse.DefaultValue = CType("""""", String)
            Me.columnLevel_Code.Caption = "Level Code"
            Me.columnLevel_Code.DefaultValue = CType(0D, Decimal)
            Me.columnPlanner.DefaultValue = CType("""""", String)
            Me.columnProduct_Code.Caption = "Product Code"
            Me.columnProduct_Code.DefaultValue = CType("""""", String)
            Me.columnSource.DefaultValue = CType("""""", String)
            Me.columnType.DefaultValue = CType("""""", String)
            Me.columnLead_Time.Caption = "Lead Time"
            Me.columnLead_Time.DefaultValue = CType(0, Integer)
            Me.columnDays_Supply.Caption = "Days Supply"
            Me.columnDays_Supply.DefaultValue = CType(0D, Decimal)
            Me.columnQty_On_Hand.Caption = "Qty On Hand"
            Me.columnQty_On_Hand.DefaultValue = CType(0D, Decimal)
            Me.columnQty_On_Order.Caption = "Qty On Order"
            Me.columnQty_On_Order.DefaultValue = CType(0D, Decimal)
            Me.columnService_Level.Caption = "Service Level"
            Me.columnService_Level.DefaultValue = CType(0D, Decimal)
            Me.columnSafety_Stock.Caption = "Safety Stock"
            Me.columnSafety_Stock.DefaultValue = CType(0D, Decimal)
            Me.columnStrategic_Buffer.Caption = "Strategic Buffer"
            Me.columnStrategic_Buffer.DefaultValue = CType(0D, Decimal)
            Me.columnTrigger_Point.Caption = "Trigger Point"
            Me.columnTrigger_Point.DefaultValue = CType(0D, Decimal)
            Me.columnMax_Supply.Caption = "Max Supply"
            Me.columnMax_Supply.DefaultValue = CType(0D, Decimal)
            Me.columnBuffer_Status.Caption = "Buffer Status"
            Me.columnBuffer_Status.DefaultValue = CType("""""", String)
            Me.columnBuffer_Action_Qty.Caption = "Buffer Action Qty"
            Me.columnBuffer_Action_Qty.DefaultValue = CType(0D, Decimal)
            Me.columnOn_Hand_Status.Caption = "On Hand Status"
            Me.columnOn_Hand_Status.DefaultValue = CType("""""", String)
            Me.columnOn_Hand_Action_Qty.DefaultValue = CType(0D, Decimal)
            Me.columnSupply_Days.Caption = "Supply Days"
            Me.columnSupply_Days.DefaultValue = CType(0, Integer)
            Me.columnSupply_Through.Caption = "Supply Through"
            Me.columnSupply_Through.DefaultValue = CType("""""", String)
            Me.columnOn_Hand_Days.Caption = "On Hand Days"
            Me.columnOn_Hand_Days.DefaultValue = CType(0, Integer)
            Me.columnOn_Hand_Through.Caption = "On Hand Through"
            Me.columnOn_Hand_Through.DefaultValue = CType("""""", String)
            Me.columnExcess_Inventory.Caption = "Excess Inventory"
            Me.columnExcess_Inventory.DefaultValue = CType(0D, Decimal)
            Me.columnExcess_Orders.Caption = "Excess Orders"
            Me.columnExcess_Orders.DefaultValue = CType(0D, Decimal)
            Me.columnOn_Hand_Dollars.Caption = "On Hand Dollars"
            Me.columnOn_Hand_Dollars.DefaultValue = CType(0D, Decimal)
            Me.columnOn_Order_Dollars.Caption = "On Order Dollars"
            Me.columnOn_Order_Dollars.DefaultValue = CType(0D, Decimal)
            Me.columnHistory13.Caption = "History(13)"
            Me.columnHistory13.DefaultValue = CType(0D, Decimal)
            Me.columnHistory12.Caption = "History(12)"
            Me.columnHistory12.DefaultValue = CType(0D, Decimal)
            Me.columnHistory11.Caption = "History(11)"
            Me.columnHistory11.DefaultValue = CType(0D, Decimal)
            Me.columnHistory10.Caption = "History(10)"
            Me.columnHistory10.DefaultValue = CType(0D, Decimal)
            Me.columnHistory9.Caption = "History(9)"
            Me.columnHistory9.DefaultValue = CType(0D, Decimal)
            Me.columnHistory8.Caption = "History(8)"
            Me.columnHistory8.DefaultValue = CType(0D, Decimal)
            Me.columnHistory7.Caption = "History(7)"
            Me.columnHistory7.DefaultValue = CType(0D, Decimal)
            Me.columnHistory6.Caption = "History(6)"
            Me.columnHistory6.DefaultValue = CType(0D, Decimal)
            Me.columnHistory5.Caption = "History(5)"
            Me.columnHistory5.DefaultValue = CType(0D, Decimal)
            Me.columnHistory4.Caption = "History(4)"
            Me.columnHistory4.DefaultValue = CType(0D, Decimal)
            Me.columnHistory3.Caption = "History(3)"
            Me.columnHistory3.DefaultValue = CType(0D, Decimal)
            Me.columnHistory2.Caption = "History(2)"
            Me.columnHistory2.DefaultValue = CType(0D, Decimal)
            Me.columnHistory1.Caption = "History(1)"
            Me.columnHistory1.DefaultValue = CType(0D, Decimal)
            Me.columnHistoryThisWeek.Caption = "History(ThisWeek)"
            Me.columnHistoryThisWeek.DefaultValue = CType(0D, Decimal)
            Me.columnFuture1.Caption = "Future(1)"
            Me.columnFuture1.DefaultValue = CType(0D, Decimal)
            Me.columnFuture2.Caption = "Future(2)"
            Me.columnFuture2.DefaultValue = CType(0D, Decimal)
            Me.columnFuture3.Caption = "Future(3)"
            Me.columnFuture3.DefaultValue = CType(0D, Decimal)
            Me.columnFuture4.Caption = "Future(4)"
            Me.columnFuture4.DefaultValue = CType(0D, Decimal)
            Me.columnExcess_Inventory_Reduction_Timeline.Caption = "Excess Inventory Reduction Timeline"
            Me.columnExcess_Inventory_Reduction_Timeline.DefaultValue = CType("""""", String)
            Me.columnExcess_Inventory_Cost.Caption = "Excess Inventory Cost"
            Me.columnExcess_Inventory_Cost.DefaultValue = CType(0D, Decimal)
            Me.columnWeek1.Caption = "Week(1)"
            Me.columnWeek1.DefaultValue = CType(0D, Decimal)
            Me.columnWeek2.Caption = "Week(2)"
            Me.columnWeek2.DefaultValue = CType(0D, Decimal)
            Me.columnWeek3.Caption = "Week(3)"
            Me.columnWeek3.DefaultValue = CType(0D, Decimal)
            Me.columnWeek4.Caption = "Week(4)"
            Me.columnWeek4.DefaultValue = CType(0D, Decimal)
            Me.columnWeek5.Caption = "Week(5)"
            Me.columnWeek5.DefaultValue = CType(0D, Decimal)
            Me.columnWeek6.Caption = "Week(6)"
            Me.columnWeek6.DefaultValue = CType(0D, Decimal)
            Me.columnWeek7.Caption = "Week(7)"
            Me.columnWeek7.DefaultValue = CType(0D, Decimal)
            Me.columnWeek8.Caption = "Week(8)"
            Me.columnWeek8.DefaultValue = CType(0D, Decimal)
            Me.columnWeek9.Caption = "Week(9)"
            Me.columnWeek9.DefaultValue = CType(0D, Decimal)
            Me.columnWeek10.Caption = "Week(10)"
            Me.columnWeek10.DefaultValue = CType(0D, Decimal)
            Me.columnWeek11.Caption = "Week(11)"
            Me.columnWeek11.DefaultValue = CType(0D, Decimal)
            Me.columnWeek12.Caption = "Week(12)"
            Me.columnWeek12.DefaultValue = CType(0D, Decimal)
            Me.columnWeek13.Caption = "Week(13)"
            Me.columnWeek13.DefaultValue = CType(0D, Decimal)
        End Sub
        
        Public Function NewOutputDataRow() As OutputDataRow
            Return CType(Me.NewRow,OutputDataRow)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OutputDataRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(OutputDataRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.OutputDataRowChangedEvent) Is Nothing) Then
                RaiseEvent OutputDataRowChanged(Me, New OutputDataRowChangeEvent(CType(e.Row,OutputDataRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.OutputDataRowChangingEvent) Is Nothing) Then
                RaiseEvent OutputDataRowChanging(Me, New OutputDataRowChangeEvent(CType(e.Row,OutputDataRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.OutputDataRowDeletedEvent) Is Nothing) Then
                RaiseEvent OutputDataRowDeleted(Me, New OutputDataRowChangeEvent(CType(e.Row,OutputDataRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.OutputDataRowDeletingEvent) Is Nothing) Then
                RaiseEvent OutputDataRowDeleting(Me, New OutputDataRowChangeEvent(CType(e.Row,OutputDataRow), e.Action))
            End If
        End Sub
        
        Public Sub RemoveOutputDataRow(ByVal row As OutputDataRow)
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
            attribute2.FixedValue = "OutputDataDataTable"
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
    <Global.System.Serializable()>  _
    Partial Public Class OutputTotalsDataTable
        Inherits Global.System.Data.TypedTableBase(Of OutputTotalsRow)
        
        Private columnBufferExcess As Global.System.Data.DataColumn
        
        Private columnBufferCritical As Global.System.Data.DataColumn
        
        Private columnBufferNormal As Global.System.Data.DataColumn
        
        Private columnBufferOrder As Global.System.Data.DataColumn
        
        Private columnOnHandExcess As Global.System.Data.DataColumn
        
        Private columnOnHandExpedite As Global.System.Data.DataColumn
        
        Private columnOnHandNormal As Global.System.Data.DataColumn
        
        Private columnExcessInventory As Global.System.Data.DataColumn
        
        Private columnExcessOrders As Global.System.Data.DataColumn
        
        Private columnOnHandDollars As Global.System.Data.DataColumn
        
        Private columnOnOrderDollars As Global.System.Data.DataColumn
        
        Private columnExcessInventoryCost As Global.System.Data.DataColumn
        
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
        
        Public Sub New()
            MyBase.New
            Me.TableName = "OutputTotals"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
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
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property BufferExcessColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBufferExcess
            End Get
        End Property
        
        Public ReadOnly Property BufferCriticalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBufferCritical
            End Get
        End Property
        
        Public ReadOnly Property BufferNormalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBufferNormal
            End Get
        End Property
        
        Public ReadOnly Property BufferOrderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBufferOrder
            End Get
        End Property
        
        Public ReadOnly Property OnHandExcessColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnHandExcess
            End Get
        End Property
        
        Public ReadOnly Property OnHandExpediteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnHandExpedite
            End Get
        End Property
        
        Public ReadOnly Property OnHandNormalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnHandNormal
            End Get
        End Property
        
        Public ReadOnly Property ExcessInventoryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcessInventory
            End Get
        End Property
        
        Public ReadOnly Property ExcessOrdersColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcessOrders
            End Get
        End Property
        
        Public ReadOnly Property OnHandDollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnHandDollars
            End Get
        End Property
        
        Public ReadOnly Property OnOrderDollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOnOrderDollars
            End Get
        End Property
        
        Public ReadOnly Property ExcessInventoryCostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcessInventoryCost
            End Get
        End Property
        
        Public ReadOnly Property Week1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek1
            End Get
        End Property
        
        Public ReadOnly Property Week2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek2
            End Get
        End Property
        
        Public ReadOnly Property Week3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek3
            End Get
        End Property
        
        Public ReadOnly Property Week4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek4
            End Get
        End Property
        
        Public ReadOnly Property Week5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek5
            End Get
        End Property
        
        Public ReadOnly Property Week6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek6
            End Get
        End Property
        
        Public ReadOnly Property Week7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek7
            End Get
        End Property
        
        Public ReadOnly Property Week8Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek8
            End Get
        End Property
        
        Public ReadOnly Property Week9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek9
            End Get
        End Property
        
        Public ReadOnly Property Week10Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek10
            End Get
        End Property
        
        Public ReadOnly Property Week11Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek11
            End Get
        End Property
        
        Public ReadOnly Property Week12Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek12
            End Get
        End Property
        
        Public ReadOnly Property Week13Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeek13
            End Get
        End Property
        
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Default Public ReadOnly Property Item(ByVal index As Integer) As OutputTotalsRow
            Get
                Return CType(Me.Rows(index),OutputTotalsRow)
            End Get
        End Property
        
        Public Event OutputTotalsRowChanging As OutputTotalsRowChangeEventHandler
        
        Public Event OutputTotalsRowChanged As OutputTotalsRowChangeEventHandler
        
        Public Event OutputTotalsRowDeleting As OutputTotalsRowChangeEventHandler
        
        Public Event OutputTotalsRowDeleted As OutputTotalsRowChangeEventHandler
        
    End Class
    
End Class

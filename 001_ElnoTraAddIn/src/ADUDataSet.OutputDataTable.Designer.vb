Option Strict Off
Option Explicit On

Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class OutputDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of OutputDataRow)
        
        Public ReadOnly Property History2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory2
            End Get
        End Property
        
        Public ReadOnly Property History1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistory1
            End Get
        End Property
        
        Public ReadOnly Property HistoryThisWeekColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHistoryThisWeek
            End Get
        End Property
        
        Public ReadOnly Property Future1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnFuture1
            End Get
        End Property
        
        Public ReadOnly Property Future2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnFuture2
            End Get
        End Property
        
        Public ReadOnly Property Future3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnFuture3
            End Get
        End Property
        
        Public ReadOnly Property Future4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnFuture4
            End Get
        End Property
        
        Public ReadOnly Property Excess_Inventory_Reduction_TimelineColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcess_Inventory_Reduction_Timeline
            End Get
        End Property
        
        Public ReadOnly Property Excess_Inventory_CostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExcess_Inventory_Cost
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As OutputDataRow
            Get
                Return CType(Me.Rows(index),OutputDataRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event OutputDataRowChanging As OutputDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event OutputDataRowChanged As OutputDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event OutputDataRowDeleting As OutputDataRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event OutputDataRowDeleted As OutputDataRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddOutputDataRow(ByVal row As OutputDataRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddOutputDataRow( _
                    ByVal Pull_Item As String,  _
                    ByVal Description As String,  _
                    ByVal ADU As Decimal,  _
                    ByVal Std_Dev As Decimal,  _
                    ByVal CV As Decimal,  _
                    ByVal Popularity_Index As Integer,  _
                    ByVal Cost As Decimal,  _
                    ByVal ADU_Cost As Decimal,  _
                    ByVal Whse As String,  _
                    ByVal Level_Code As Decimal,  _
                    ByVal Planner As String,  _
                    ByVal Product_Code As String,  _
                    ByVal Source As String,  _
                    ByVal Type As String,  _
                    ByVal Lead_Time As Integer,  _
                    ByVal Days_Supply As Decimal,  _
                    ByVal Qty_On_Hand As Decimal,  _
                    ByVal Qty_On_Order As Decimal,  _
                    ByVal Service_Level As Decimal,  _
                    ByVal Safety_Stock As Decimal,  _
                    ByVal Strategic_Buffer As Decimal,  _
                    ByVal Trigger_Point As Decimal,  _
                    ByVal Max_Supply As Decimal,  _
                    ByVal Buffer_Status As String,  _
                    ByVal Buffer_Action_Qty As Decimal,  _
                    ByVal On_Hand_Status As String,  _
                    ByVal On_Hand_Action_Qty As Decimal,  _
                    ByVal Supply_Days As Integer,  _
                    ByVal Supply_Through As String,  _
                    ByVal On_Hand_Days As Integer,  _
                    ByVal On_Hand_Through As String,  _
                    ByVal Excess_Inventory As Decimal,  _
                    ByVal Excess_Orders As Decimal,  _
                    ByVal On_Hand_Dollars As Decimal,  _
                    ByVal On_Order_Dollars As Decimal,  _
                    ByVal History13 As Decimal,  _
                    ByVal History12 As Decimal,  _
                    ByVal History11 As Decimal,  _
                    ByVal History10 As Decimal,  _
                    ByVal History9 As Decimal,  _
                    ByVal History8 As Decimal,  _
                    ByVal History7 As Decimal,  _
                    ByVal History6 As Decimal,  _
                    ByVal History5 As Decimal,  _
                    ByVal History4 As Decimal,  _
                    ByVal History3 As Decimal,  _
                    ByVal History2 As Decimal,  _
                    ByVal History1 As Decimal,  _
                    ByVal HistoryThisWeek As Decimal,  _
                    ByVal Future1 As Decimal,  _
                    ByVal Future2 As Decimal,  _
                    ByVal Future3 As Decimal,  _
                    ByVal Future4 As Decimal,  _
                    ByVal Excess_Inventory_Reduction_Timeline As String,  _
                    ByVal Excess_Inventory_Cost As Decimal,  _
                    ByVal Week1 As Decimal,  _
                    ByVal Week2 As Decimal,  _
                    ByVal Week3 As Decimal,  _
                    ByVal Week4 As Decimal,  _
                    ByVal Week5 As Decimal,  _
                    ByVal Week6 As Decimal,  _
                    ByVal Week7 As Decimal,  _
                    ByVal Week8 As Decimal,  _
                    ByVal Week9 As Decimal,  _
                    ByVal Week10 As Decimal,  _
                    ByVal Week11 As Decimal,  _
                    ByVal Week12 As Decimal,  _
                    ByVal Week13 As Decimal) As OutputDataRow
            Dim rowOutputDataRow As OutputDataRow = CType(Me.NewRow,OutputDataRow)
            Dim columnValuesArray() As Object = New Object() {Pull_Item, Description, ADU, Std_Dev, CV, Popularity_Index, Cost, ADU_Cost, Whse, Level_Code, Planner, Product_Code, Source, Type, Lead_Time, Days_Supply, Qty_On_Hand, Qty_On_Order, Service_Level, Safety_Stock, Strategic_Buffer, Trigger_Point, Max_Supply, Buffer_Status, Buffer_Action_Qty, On_Hand_Status, On_Hand_Action_Qty, Supply_Days, Supply_Through, On_Hand_Days, On_Hand_Through, Excess_Inventory, Excess_Orders, On_Hand_Dollars, On_Order_Dollars, History13, History12, History11, History10, History9, History8, History7, History6, History5, History4, History3, History2, History1, HistoryThisWeek, Future1, Future2, Future3, Future4, Excess_Inventory_Reduction_Timeline, Excess_Inventory_Cost, Week1, Week2, Week3, Week4, Week5, Week6, Week7, Week8, Week9, Week10, Week11, Week12, Week13}
            rowOutputDataRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowOutputDataRow)
            Return rowOutputDataRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As OutputDataDataTable = CType(MyBase.Clone,OutputDataDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OutputDataDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPull_Item = MyBase.Columns("Pull_Item")
            Me.columnDescription = MyBase.Columns("Description")
            Me.columnADU = MyBase.Columns("ADU")
            Me.columnStd_Dev = MyBase.Columns("Std_Dev")
            Me.columnCV = MyBase.Columns("CV")
            Me.columnPopularity_Index = MyBase.Columns("Popularity_Index")
            Me.columnCost = MyBase.Columns("Cost")
            Me.columnADU_Cost = MyBase.Columns("ADU_Cost")
            Me.columnWhse = MyBase.Columns("Whse")
            Me.columnLevel_Code = MyBase.Columns("Level_Code")
            Me.columnPlanner = MyBase.Columns("Planner")
            Me.columnProduct_Code = MyBase.Columns("Product_Code")
            Me.columnSource = MyBase.Columns("Source")
            Me.columnType = MyBase.Columns("Type")
            Me.columnLead_Time = MyBase.Columns("Lead_Time")
            Me.columnDays_Supply = MyBase.Columns("Days_Supply")
            Me.columnQty_On_Hand = MyBase.Columns("Qty_On_Hand")
            Me.columnQty_On_Order = MyBase.Columns("Qty_On_Order")
            Me.columnService_Level = MyBase.Columns("Service_Level")
            Me.columnSafety_Stock = MyBase.Columns("Safety_Stock")
            Me.columnStrategic_Buffer = MyBase.Columns("Strategic_Buffer")
            Me.columnTrigger_Point = MyBase.Columns("Trigger_Point")
            Me.columnMax_Supply = MyBase.Columns("Max_Supply")
            Me.columnBuffer_Status = MyBase.Columns("Buffer_Status")
            Me.columnBuffer_Action_Qty = MyBase.Columns("Buffer_Action_Qty")
            Me.columnOn_Hand_Status = MyBase.Columns("On_Hand_Status")
            Me.columnOn_Hand_Action_Qty = MyBase.Columns("On_Hand_Action_Qty")
            Me.columnSupply_Days = MyBase.Columns("Supply_Days")
            Me.columnSupply_Through = MyBase.Columns("Supply_Through")
            Me.columnOn_Hand_Days = MyBase.Columns("On_Hand_Days")
            Me.columnOn_Hand_Through = MyBase.Columns("On_Hand_Through")
            Me.columnExcess_Inventory = MyBase.Columns("Excess_Inventory")
            Me.columnExcess_Orders = MyBase.Columns("Excess_Orders")
            Me.columnOn_Hand_Dollars = MyBase.Columns("On_Hand_Dollars")
            Me.columnOn_Order_Dollars = MyBase.Columns("On_Order_Dollars")
            Me.columnHistory13 = MyBase.Columns("History13")
            Me.columnHistory12 = MyBase.Columns("History12")
            Me.columnHistory11 = MyBase.Columns("History11")
            Me.columnHistory10 = MyBase.Columns("History10")
            Me.columnHistory9 = MyBase.Columns("History9")
            Me.columnHistory8 = MyBase.Columns("History8")
            Me.columnHistory7 = MyBase.Columns("History7")
            Me.columnHistory6 = MyBase.Columns("History6")
            Me.columnHistory5 = MyBase.Columns("History5")
            Me.columnHistory4 = MyBase.Columns("History4")
            Me.columnHistory3 = MyBase.Columns("History3")
            Me.columnHistory2 = MyBase.Columns("History2")
            Me.columnHistory1 = MyBase.Columns("History1")
            Me.columnHistoryThisWeek = MyBase.Columns("HistoryThisWeek")
            Me.columnFuture1 = MyBase.Columns("Future1")
            Me.columnFuture2 = MyBase.Columns("Future2")
            Me.columnFuture3 = MyBase.Columns("Future3")
            Me.columnFuture4 = MyBase.Columns("Future4")
            Me.columnExcess_Inventory_Reduction_Timeline = MyBase.Columns("Excess_Inventory_Reduction_Timeline")
            Me.columnExcess_Inventory_Cost = MyBase.Columns("Excess_Inventory_Cost")
            Me.columnWeek1 = MyBase.Columns("Week1")
            Me.columnWeek2 = MyBase.Columns("Week2")
            Me.columnWeek3 = MyBase.Columns("Week3")
            Me.columnWeek4 = MyBase.Columns("Week4")
            Me.columnWeek5 = MyBase.Columns("Week5")
            Me.columnWeek6 = MyBase.Columns("Week6")
            Me.columnWeek7 = MyBase.Columns("Week7")
            Me.columnWeek8 = MyBase.Columns("Week8")
            Me.columnWeek9 = MyBase.Columns("Week9")
            Me.columnWeek10 = MyBase.Columns("Week10")
            Me.columnWeek11 = MyBase.Columns("Week11")
            Me.columnWeek12 = MyBase.Columns("Week12")
            Me.columnWeek13 = MyBase.Columns("Week13")
        End Sub
        
    End Class
    
End Class

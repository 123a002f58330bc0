Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class OutputDataRow
        Inherits Global.System.Data.DataRow
        
        Public Property Excess_Inventory_Cost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Excess_Inventory_CostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Excess_Inventory_Cost' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Excess_Inventory_CostColumn) = value
            End Set
        End Property
        
        Public Property Week1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week1Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week1' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week1Column) = value
            End Set
        End Property
        
        Public Property Week2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week2Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week2' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week2Column) = value
            End Set
        End Property
        
        Public Property Week3() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week3Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week3' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week3Column) = value
            End Set
        End Property
        
        Public Property Week4() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week4Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week4' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week4Column) = value
            End Set
        End Property
        
        Public Property Week5() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week5Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week5' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week5Column) = value
            End Set
        End Property
        
        Public Property Week6() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week6Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week6' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week6Column) = value
            End Set
        End Property
        
        Public Property Week7() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week7Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week7' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week7Column) = value
            End Set
        End Property
        
        Public Property Week8() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week8Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week8' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week8Column) = value
            End Set
        End Property
        
        Public Property Week9() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week9Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week9' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week9Column) = value
            End Set
        End Property
        
        Public Property Week10() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week10Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week10' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week10Column) = value
            End Set
        End Property
        
        Public Property Week11() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week11Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week11' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week11Column) = value
            End Set
        End Property
        
        Public Property Week12() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week12Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week12' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week12Column) = value
            End Set
        End Property
        
        Public Property Week13() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Week13Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Week13' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Week13Column) = value
            End Set
        End Property
        
        Public Function IsPull_ItemNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Pull_ItemColumn)
        End Function
        
        Public Sub SetPull_ItemNull()
            Me(Me.tableOutputData.Pull_ItemColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.DescriptionColumn)
        End Function
        
        Public Sub SetDescriptionNull()
            Me(Me.tableOutputData.DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsADUNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.ADUColumn)
        End Function
        
        Public Sub SetADUNull()
            Me(Me.tableOutputData.ADUColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsStd_DevNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Std_DevColumn)
        End Function
        
        Public Sub SetStd_DevNull()
            Me(Me.tableOutputData.Std_DevColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsCVNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.CVColumn)
        End Function
        
        Public Sub SetCVNull()
            Me(Me.tableOutputData.CVColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPopularity_IndexNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Popularity_IndexColumn)
        End Function
        
        Public Sub SetPopularity_IndexNull()
            Me(Me.tableOutputData.Popularity_IndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsCostNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.CostColumn)
        End Function
        
        Public Sub SetCostNull()
            Me(Me.tableOutputData.CostColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsADU_CostNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.ADU_CostColumn)
        End Function
        
        Public Sub SetADU_CostNull()
            Me(Me.tableOutputData.ADU_CostColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWhseNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.WhseColumn)
        End Function
        
        Public Sub SetWhseNull()
            Me(Me.tableOutputData.WhseColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsLevel_CodeNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Level_CodeColumn)
        End Function
        
        Public Sub SetLevel_CodeNull()
            Me(Me.tableOutputData.Level_CodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPlannerNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.PlannerColumn)
        End Function
        
        Public Sub SetPlannerNull()
            Me(Me.tableOutputData.PlannerColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsProduct_CodeNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Product_CodeColumn)
        End Function
        
        Public Sub SetProduct_CodeNull()
            Me(Me.tableOutputData.Product_CodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSourceNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.SourceColumn)
        End Function
        
        Public Sub SetSourceNull()
            Me(Me.tableOutputData.SourceColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsTypeNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.TypeColumn)
        End Function
        
        Public Sub SetTypeNull()
            Me(Me.tableOutputData.TypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsLead_TimeNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Lead_TimeColumn)
        End Function
        
        Public Sub SetLead_TimeNull()
            Me(Me.tableOutputData.Lead_TimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsDays_SupplyNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Days_SupplyColumn)
        End Function
        
        Public Sub SetDays_SupplyNull()
            Me(Me.tableOutputData.Days_SupplyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsQty_On_HandNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Qty_On_HandColumn)
        End Function
        
        Public Sub SetQty_On_HandNull()
            Me(Me.tableOutputData.Qty_On_HandColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsQty_On_OrderNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Qty_On_OrderColumn)
        End Function
        
        Public Sub SetQty_On_OrderNull()
            Me(Me.tableOutputData.Qty_On_OrderColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsService_LevelNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Service_LevelColumn)
        End Function
        
        Public Sub SetService_LevelNull()
            Me(Me.tableOutputData.Service_LevelColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSafety_StockNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Safety_StockColumn)
        End Function
        
        Public Sub SetSafety_StockNull()
            Me(Me.tableOutputData.Safety_StockColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsStrategic_BufferNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Strategic_BufferColumn)
        End Function
        
        Public Sub SetStrategic_BufferNull()
            Me(Me.tableOutputData.Strategic_BufferColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsTrigger_PointNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Trigger_PointColumn)
        End Function
        
        Public Sub SetTrigger_PointNull()
            Me(Me.tableOutputData.Trigger_PointColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsMax_SupplyNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Max_SupplyColumn)
        End Function
        
        Public Sub SetMax_SupplyNull()
            Me(Me.tableOutputData.Max_SupplyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsBuffer_StatusNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Buffer_StatusColumn)
        End Function
        
        Public Sub SetBuffer_StatusNull()
            Me(Me.tableOutputData.Buffer_StatusColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsBuffer_Action_QtyNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Buffer_Action_QtyColumn)
        End Function
        
        Public Sub SetBuffer_Action_QtyNull()
            Me(Me.tableOutputData.Buffer_Action_QtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_StatusNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Hand_StatusColumn)
        End Function
        
        Public Sub SetOn_Hand_StatusNull()
            Me(Me.tableOutputData.On_Hand_StatusColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_Action_QtyNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Hand_Action_QtyColumn)
        End Function
        
        Public Sub SetOn_Hand_Action_QtyNull()
            Me(Me.tableOutputData.On_Hand_Action_QtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSupply_DaysNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Supply_DaysColumn)
        End Function
        
        Public Sub SetSupply_DaysNull()
            Me(Me.tableOutputData.Supply_DaysColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSupply_ThroughNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Supply_ThroughColumn)
        End Function
        
        Public Sub SetSupply_ThroughNull()
            Me(Me.tableOutputData.Supply_ThroughColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_DaysNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Hand_DaysColumn)
        End Function
        
        Public Sub SetOn_Hand_DaysNull()
            Me(Me.tableOutputData.On_Hand_DaysColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_ThroughNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Hand_ThroughColumn)
        End Function
        
        Public Sub SetOn_Hand_ThroughNull()
            Me(Me.tableOutputData.On_Hand_ThroughColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsExcess_InventoryNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Excess_InventoryColumn)
        End Function
        
        Public Sub SetExcess_InventoryNull()
            Me(Me.tableOutputData.Excess_InventoryColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsExcess_OrdersNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Excess_OrdersColumn)
        End Function
        
        Public Sub SetExcess_OrdersNull()
            Me(Me.tableOutputData.Excess_OrdersColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_DollarsNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Hand_DollarsColumn)
        End Function
        
        Public Sub SetOn_Hand_DollarsNull()
            Me(Me.tableOutputData.On_Hand_DollarsColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Order_DollarsNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.On_Order_DollarsColumn)
        End Function
        
        Public Sub SetOn_Order_DollarsNull()
            Me(Me.tableOutputData.On_Order_DollarsColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory13Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History13Column)
        End Function
        
        Public Sub SetHistory13Null()
            Me(Me.tableOutputData.History13Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory12Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History12Column)
        End Function
        
        Public Sub SetHistory12Null()
            Me(Me.tableOutputData.History12Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory11Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History11Column)
        End Function
        
        Public Sub SetHistory11Null()
            Me(Me.tableOutputData.History11Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory10Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History10Column)
        End Function
        
        Public Sub SetHistory10Null()
            Me(Me.tableOutputData.History10Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory9Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History9Column)
        End Function
        
        Public Sub SetHistory9Null()
            Me(Me.tableOutputData.History9Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory8Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History8Column)
        End Function
        
        Public Sub SetHistory8Null()
            Me(Me.tableOutputData.History8Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory7Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History7Column)
        End Function
        
        Public Sub SetHistory7Null()
            Me(Me.tableOutputData.History7Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory6Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History6Column)
        End Function
        
        Public Sub SetHistory6Null()
            Me(Me.tableOutputData.History6Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory5Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History5Column)
        End Function
        
        Public Sub SetHistory5Null()
            Me(Me.tableOutputData.History5Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory4Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History4Column)
        End Function
        
        Public Sub SetHistory4Null()
            Me(Me.tableOutputData.History4Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory3Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History3Column)
        End Function
        
        Public Sub SetHistory3Null()
            Me(Me.tableOutputData.History3Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory2Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History2Column)
        End Function
        
        Public Sub SetHistory2Null()
            Me(Me.tableOutputData.History2Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistory1Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.History1Column)
        End Function
        
        Public Sub SetHistory1Null()
            Me(Me.tableOutputData.History1Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsHistoryThisWeekNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.HistoryThisWeekColumn)
        End Function
        
        Public Sub SetHistoryThisWeekNull()
            Me(Me.tableOutputData.HistoryThisWeekColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsFuture1Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Future1Column)
        End Function
        
        Public Sub SetFuture1Null()
            Me(Me.tableOutputData.Future1Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsFuture2Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Future2Column)
        End Function
        
        Public Sub SetFuture2Null()
            Me(Me.tableOutputData.Future2Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsFuture3Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Future3Column)
        End Function
        
        Public Sub SetFuture3Null()
            Me(Me.tableOutputData.Future3Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsFuture4Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Future4Column)
        End Function
        
        Public Sub SetFuture4Null()
            Me(Me.tableOutputData.Future4Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsExcess_Inventory_Reduction_TimelineNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Excess_Inventory_Reduction_TimelineColumn)
        End Function
        
        Public Sub SetExcess_Inventory_Reduction_TimelineNull()
            Me(Me.tableOutputData.Excess_Inventory_Reduction_TimelineColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsExcess_Inventory_CostNull() As Boolean
            Return Me.IsNull(Me.tableOutputData.Excess_Inventory_CostColumn)
        End Function
        
        Public Sub SetExcess_Inventory_CostNull()
            Me(Me.tableOutputData.Excess_Inventory_CostColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek1Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week1Column)
        End Function
        
        Public Sub SetWeek1Null()
            Me(Me.tableOutputData.Week1Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek2Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week2Column)
        End Function
        
        Public Sub SetWeek2Null()
            Me(Me.tableOutputData.Week2Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek3Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week3Column)
        End Function
        
        Public Sub SetWeek3Null()
            Me(Me.tableOutputData.Week3Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek4Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week4Column)
        End Function
        
        Public Sub SetWeek4Null()
            Me(Me.tableOutputData.Week4Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek5Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week5Column)
        End Function
        
        Public Sub SetWeek5Null()
            Me(Me.tableOutputData.Week5Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek6Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week6Column)
        End Function
        
        Public Sub SetWeek6Null()
            Me(Me.tableOutputData.Week6Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek7Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week7Column)
        End Function
        
        Public Sub SetWeek7Null()
            Me(Me.tableOutputData.Week7Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek8Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week8Column)
        End Function
        
        Public Sub SetWeek8Null()
            Me(Me.tableOutputData.Week8Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek9Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week9Column)
        End Function
        
        Public Sub SetWeek9Null()
            Me(Me.tableOutputData.Week9Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek10Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week10Column)
        End Function
        
        Public Sub SetWeek10Null()
            Me(Me.tableOutputData.Week10Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek11Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week11Column)
        End Function
        
        Public Sub SetWeek11Null()
            Me(Me.tableOutputData.Week11Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek12Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week12Column)
        End Function
        
        Public Sub SetWeek12Null()
            Me(Me.tableOutputData.Week12Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsWeek13Null() As Boolean
            Return Me.IsNull(Me.tableOutputData.Week13Column)
        End Function
        
        Public Sub SetWeek13Null()
            Me(Me.tableOutputData.Week13Column) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class OutputTotalsRow
        Inherits Global.System.Data.DataRow
        
        Private tableOutputTotals As OutputTotalsDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableOutputTotals = CType(Me.Table,OutputTotalsDataTable)
        End Sub
        
        Public Property BufferExcess() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputTotals.BufferExcessColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BufferExcess' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputTotals.BufferExcessColumn) = value
            End Set
        End Property
        
        Public Property BufferCritical() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputTotals.BufferCriticalColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BufferCritical' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputTotals.BufferCriticalColumn) = value
            End Set
        End Property
        
        Public Property BufferNormal() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputTotals.BufferNormalColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BufferNormal' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputTotals.BufferNormalColumn) = value
            End Set
        End Property
        
    End Class
    
End Class

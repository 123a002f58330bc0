Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PullItemSimHistoryRow
        Inherits Global.System.Data.DataRow
        
        Public Sub Setpull_itemNull()
            Me(Me.tablePullItemSimHistory.Pull_itemColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPullItemDateNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimHistory.PullItemDateColumn)
        End Function
        
        Public Sub SetPullItemDateNull()
            Me(Me.tablePullItemSimHistory.PullItemDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPullItemQtyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimHistory.PullItemQtyColumn)
        End Function
        
        Public Sub SetPullItemQtyNull()
            Me(Me.tablePullItemSimHistory.PullItemQtyColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class OutputDataRow
        Inherits Global.System.Data.DataRow
        
        Private tableOutputData As OutputDataDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableOutputData = CType(Me.Table,OutputDataDataTable)
        End Sub
        
        Public Property Pull_Item() As String
            Get
                If Me.IsPull_ItemNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.Pull_ItemColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.Pull_ItemColumn) = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                If Me.IsDescriptionNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.DescriptionColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.DescriptionColumn) = value
            End Set
        End Property
        
        Public Property ADU() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.ADUColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ADU' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.ADUColumn) = value
            End Set
        End Property
        
        Public Property Std_Dev() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Std_DevColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Std_Dev' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Std_DevColumn) = value
            End Set
        End Property
        
        Public Property CV() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.CVColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CV' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.CVColumn) = value
            End Set
        End Property
        
        Public Property Popularity_Index() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Popularity_IndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Popularity_Index' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Popularity_IndexColumn) = value
            End Set
        End Property
        
        Public Property Cost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.CostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Cost' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.CostColumn) = value
            End Set
        End Property
        
        Public Property ADU_Cost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.ADU_CostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ADU_Cost' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.ADU_CostColumn) = value
            End Set
        End Property
        
        Public Property Whse() As String
            Get
                If Me.IsWhseNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.WhseColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.WhseColumn) = value
            End Set
        End Property
        
        Public Property Level_Code() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Level_CodeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Level_Code' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Level_CodeColumn) = value
            End Set
        End Property
        
        Public Property Planner() As String
            Get
                If Me.IsPlannerNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.PlannerColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.PlannerColumn) = value
            End Set
        End Property
        
        Public Property Product_Code() As String
            Get
                If Me.IsProduct_CodeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.Product_CodeColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.Product_CodeColumn) = value
            End Set
        End Property
        
        Public Property Source() As String
            Get
                If Me.IsSourceNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.SourceColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.SourceColumn) = value
            End Set
        End Property
        
        Public Property Type() As String
            Get
                If Me.IsTypeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.TypeColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.TypeColumn) = value
            End Set
        End Property
        
        Public Property Lead_Time() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Lead_TimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Lead_Time' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Lead_TimeColumn) = value
            End Set
        End Property
        
        Public Property Days_Supply() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Days_SupplyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Days_Supply' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Days_SupplyColumn) = value
            End Set
        End Property
        
        Public Property Qty_On_Hand() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Qty_On_HandColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qty_On_Hand' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Qty_On_HandColumn) = value
            End Set
        End Property
        
        Public Property Qty_On_Order() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Qty_On_OrderColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qty_On_Order' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Qty_On_OrderColumn) = value
            End Set
        End Property
        
        Public Property Service_Level() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Service_LevelColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Service_Level' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Service_LevelColumn) = value
            End Set
        End Property
        
        Public Property Safety_Stock() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Safety_StockColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Safety_Stock' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Safety_StockColumn) = value
            End Set
        End Property
        
        Public Property Strategic_Buffer() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Strategic_BufferColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Strategic_Buffer' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Strategic_BufferColumn) = value
            End Set
        End Property
        
        Public Property Trigger_Point() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Trigger_PointColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Trigger_Point' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Trigger_PointColumn) = value
            End Set
        End Property
        
        Public Property Max_Supply() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Max_SupplyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Max_Supply' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Max_SupplyColumn) = value
            End Set
        End Property
        
        Public Property Buffer_Status() As String
            Get
                If Me.IsBuffer_StatusNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.Buffer_StatusColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.Buffer_StatusColumn) = value
            End Set
        End Property
        
        Public Property Buffer_Action_Qty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Buffer_Action_QtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Buffer_Action_Qty' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Buffer_Action_QtyColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Status() As String
            Get
                If Me.IsOn_Hand_StatusNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.On_Hand_StatusColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.On_Hand_StatusColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Action_Qty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.On_Hand_Action_QtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Hand_Action_Qty' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.On_Hand_Action_QtyColumn) = value
            End Set
        End Property
        
        Public Property Supply_Days() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Supply_DaysColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Supply_Days' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Supply_DaysColumn) = value
            End Set
        End Property
        
        Public Property Supply_Through() As String
            Get
                If Me.IsSupply_ThroughNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.Supply_ThroughColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.Supply_ThroughColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Days() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.On_Hand_DaysColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Hand_Days' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.On_Hand_DaysColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Through() As String
            Get
                If Me.IsOn_Hand_ThroughNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.On_Hand_ThroughColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.On_Hand_ThroughColumn) = value
            End Set
        End Property
        
        Public Property Excess_Inventory() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Excess_InventoryColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Excess_Inventory' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Excess_InventoryColumn) = value
            End Set
        End Property
        
        Public Property Excess_Orders() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Excess_OrdersColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Excess_Orders' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Excess_OrdersColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Dollars() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.On_Hand_DollarsColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Hand_Dollars' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.On_Hand_DollarsColumn) = value
            End Set
        End Property
        
        Public Property On_Order_Dollars() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.On_Order_DollarsColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Order_Dollars' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.On_Order_DollarsColumn) = value
            End Set
        End Property
        
        Public Property History13() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History13Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History13' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History13Column) = value
            End Set
        End Property
        
        Public Property History12() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History12Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History12' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History12Column) = value
            End Set
        End Property
        
        Public Property History11() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History11Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History11' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History11Column) = value
            End Set
        End Property
        
        Public Property History10() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History10Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History10' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History10Column) = value
            End Set
        End Property
        
        Public Property History9() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History9Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History9' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History9Column) = value
            End Set
        End Property
        
        Public Property History8() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History8Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History8' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History8Column) = value
            End Set
        End Property
        
        Public Property History7() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History7Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History7' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History7Column) = value
            End Set
        End Property
        
        Public Property History6() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History6Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History6' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History6Column) = value
            End Set
        End Property
        
        Public Property History5() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History5Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History5' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History5Column) = value
            End Set
        End Property
        
        Public Property History4() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History4Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History4' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History4Column) = value
            End Set
        End Property
        
        Public Property History3() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History3Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History3' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History3Column) = value
            End Set
        End Property
        
        Public Property History2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History2Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History2' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History2Column) = value
            End Set
        End Property
        
        Public Property History1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.History1Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'History1' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.History1Column) = value
            End Set
        End Property
        
        Public Property HistoryThisWeek() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.HistoryThisWeekColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HistoryThisWeek' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.HistoryThisWeekColumn) = value
            End Set
        End Property
        
        Public Property Future1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Future1Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Future1' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Future1Column) = value
            End Set
        End Property
        
        Public Property Future2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Future2Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Future2' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Future2Column) = value
            End Set
        End Property
        
        Public Property Future3() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Future3Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Future3' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Future3Column) = value
            End Set
        End Property
        
        Public Property Future4() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOutputData.Future4Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Future4' in table 'OutputData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOutputData.Future4Column) = value
            End Set
        End Property
        
        Public Property Excess_Inventory_Reduction_Timeline() As String
            Get
                If Me.IsExcess_Inventory_Reduction_TimelineNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableOutputData.Excess_Inventory_Reduction_TimelineColumn),String)
                End If
            End Get
            Set
                Me(Me.tableOutputData.Excess_Inventory_Reduction_TimelineColumn) = value
            End Set
        End Property
        
    End Class
    
End Class

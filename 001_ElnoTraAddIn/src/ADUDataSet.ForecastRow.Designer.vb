Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PullItemSimRow
        Inherits Global.System.Data.DataRow
        
        Public Property Supply_Days() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Supply_DaysColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Supply_Days' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Supply_DaysColumn) = value
            End Set
        End Property
        
        Public Property Supply_Through() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Supply_ThroughColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Supply_Through' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Supply_ThroughColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Days() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.On_Hand_DaysColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Hand_Days' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.On_Hand_DaysColumn) = value
            End Set
        End Property
        
        Public Property On_Hand_Through() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.On_Hand_ThroughColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'On_Hand_Through' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.On_Hand_ThroughColumn) = value
            End Set
        End Property
        
        Public Property DC_A() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.DC_AColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DC_A' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.DC_AColumn) = value
            End Set
        End Property
        
        Public Property DC_B() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.DC_BColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DC_B' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.DC_BColumn) = value
            End Set
        End Property
        
        Public Property DC_C() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.DC_CColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DC_C' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.DC_CColumn) = value
            End Set
        End Property
        
        Public Property Qty_on_hand() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Qty_on_handColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'qty_on_hand' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Qty_on_handColumn) = value
            End Set
        End Property
        
        Public Property Lead_time() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Lead_timeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lead_time' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Lead_timeColumn) = value
            End Set
        End Property
        
        Public Property Order_min() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Order_minColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'order_min' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Order_minColumn) = value
            End Set
        End Property
        
        Public Property Order_mult() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Order_multColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'order_mult' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Order_multColumn) = value
            End Set
        End Property
        
        Public Property Qty_ordered() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Qty_orderedColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'qty_ordered' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Qty_orderedColumn) = value
            End Set
        End Property
        
        Public Property Days_supply() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Days_supplyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'days_supply' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Days_supplyColumn) = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                If Me.IsdescriptionNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.DescriptionColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.DescriptionColumn) = value
            End Set
        End Property
        
        Public Property Low_level() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Low_levelColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'low_level' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Low_levelColumn) = value
            End Set
        End Property
        
        Public Property Matl_type() As String
            Get
                If Me.Ismatl_typeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.Matl_typeColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.Matl_typeColumn) = value
            End Set
        End Property
        
        Public Property Plan_code() As String
            Get
                If Me.Isplan_codeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.Plan_codeColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.Plan_codeColumn) = value
            End Set
        End Property
        
        Public Property P_m_t_code() As String
            Get
                If Me.Isp_m_t_codeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.P_m_t_codeColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.P_m_t_codeColumn) = value
            End Set
        End Property
        
        Public Property Product_code() As String
            Get
                If Me.Isproduct_codeNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.Product_codeColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.Product_codeColumn) = value
            End Set
        End Property
        
        Public Property Unit_cost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Unit_costColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit_cost' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Unit_costColumn) = value
            End Set
        End Property
        
        Public Property CV() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.CVColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CV' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.CVColumn) = value
            End Set
        End Property
        
        Public Property Total_data_points() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Total_data_pointsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'total_data_points' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Total_data_pointsColumn) = value
            End Set
        End Property
        
        Public Function IswhseNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.WhseColumn)
        End Function
        
        Public Sub SetwhseNull()
            Me(Me.tablePullItemSim.WhseColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ispull_itemNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Pull_itemColumn)
        End Function
        
        Public Sub Setpull_itemNull()
            Me(Me.tablePullItemSim.Pull_itemColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsaduNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.AduColumn)
        End Function
        
        Public Sub SetaduNull()
            Me(Me.tablePullItemSim.AduColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ismax_supplyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Max_supplyColumn)
        End Function
        
        Public Sub Setmax_supplyNull()
            Me(Me.tablePullItemSim.Max_supplyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Islast_calcNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Last_calcColumn)
        End Function
        
        Public Sub Setlast_calcNull()
            Me(Me.tablePullItemSim.Last_calcColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Istrigger_pointNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Trigger_pointColumn)
        End Function
        
        Public Sub Settrigger_pointNull()
            Me(Me.tablePullItemSim.Trigger_pointColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isstrategic_bufferNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Strategic_bufferColumn)
        End Function
        
        Public Sub Setstrategic_bufferNull()
            Me(Me.tablePullItemSim.Strategic_bufferColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Issafety_stockNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Safety_stockColumn)
        End Function
        
        Public Sub Setsafety_stockNull()
            Me(Me.tablePullItemSim.Safety_stockColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isbuffer_statusNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Buffer_statusColumn)
        End Function
        
        Public Sub Setbuffer_statusNull()
            Me(Me.tablePullItemSim.Buffer_statusColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isstd_devNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Std_devColumn)
        End Function
        
        Public Sub Setstd_devNull()
            Me(Me.tablePullItemSim.Std_devColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isservice_levelNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Service_levelColumn)
        End Function
        
        Public Sub Setservice_levelNull()
            Me(Me.tablePullItemSim.Service_levelColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ison_hand_statusNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.On_hand_statusColumn)
        End Function
        
        Public Sub Seton_hand_statusNull()
            Me(Me.tablePullItemSim.On_hand_statusColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOnHandActionQtyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.OnHandActionQtyColumn)
        End Function
        
        Public Sub SetOnHandActionQtyNull()
            Me(Me.tablePullItemSim.OnHandActionQtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsNum_Of_OrdersNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Num_Of_OrdersColumn)
        End Function
        
        Public Sub SetNum_Of_OrdersNull()
            Me(Me.tablePullItemSim.Num_Of_OrdersColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsBufferActionQtyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.BufferActionQtyColumn)
        End Function
        
        Public Sub SetBufferActionQtyNull()
            Me(Me.tablePullItemSim.BufferActionQtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsTaktTimeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.TaktTimeColumn)
        End Function
        
        Public Sub SetTaktTimeNull()
            Me(Me.tablePullItemSim.TaktTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsBetaFactorNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.BetaFactorColumn)
        End Function
        
        Public Sub SetBetaFactorNull()
            Me(Me.tablePullItemSim.BetaFactorColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSupply_DaysNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Supply_DaysColumn)
        End Function
        
        Public Sub SetSupply_DaysNull()
            Me(Me.tablePullItemSim.Supply_DaysColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsSupply_ThroughNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Supply_ThroughColumn)
        End Function
        
        Public Sub SetSupply_ThroughNull()
            Me(Me.tablePullItemSim.Supply_ThroughColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_DaysNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.On_Hand_DaysColumn)
        End Function
        
        Public Sub SetOn_Hand_DaysNull()
            Me(Me.tablePullItemSim.On_Hand_DaysColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsOn_Hand_ThroughNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.On_Hand_ThroughColumn)
        End Function
        
        Public Sub SetOn_Hand_ThroughNull()
            Me(Me.tablePullItemSim.On_Hand_ThroughColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsDC_ANull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.DC_AColumn)
        End Function
        
        Public Sub SetDC_ANull()
            Me(Me.tablePullItemSim.DC_AColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsDC_BNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.DC_BColumn)
        End Function
        
        Public Sub SetDC_BNull()
            Me(Me.tablePullItemSim.DC_BColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsDC_CNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.DC_CColumn)
        End Function
        
        Public Sub SetDC_CNull()
            Me(Me.tablePullItemSim.DC_CColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isqty_on_handNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Qty_on_handColumn)
        End Function
        
        Public Sub Setqty_on_handNull()
            Me(Me.tablePullItemSim.Qty_on_handColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Islead_timeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Lead_timeColumn)
        End Function
        
        Public Sub Setlead_timeNull()
            Me(Me.tablePullItemSim.Lead_timeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isorder_minNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Order_minColumn)
        End Function
        
        Public Sub Setorder_minNull()
            Me(Me.tablePullItemSim.Order_minColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isorder_multNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Order_multColumn)
        End Function
        
        Public Sub Setorder_multNull()
            Me(Me.tablePullItemSim.Order_multColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isqty_orderedNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Qty_orderedColumn)
        End Function
        
        Public Sub Setqty_orderedNull()
            Me(Me.tablePullItemSim.Qty_orderedColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isdays_supplyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Days_supplyColumn)
        End Function
        
        Public Sub Setdays_supplyNull()
            Me(Me.tablePullItemSim.Days_supplyColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsdescriptionNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.DescriptionColumn)
        End Function
        
        Public Sub SetdescriptionNull()
            Me(Me.tablePullItemSim.DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Islow_levelNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Low_levelColumn)
        End Function
        
        Public Sub Setlow_levelNull()
            Me(Me.tablePullItemSim.Low_levelColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ismatl_typeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Matl_typeColumn)
        End Function
        
        Public Sub Setmatl_typeNull()
            Me(Me.tablePullItemSim.Matl_typeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isplan_codeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Plan_codeColumn)
        End Function
        
        Public Sub Setplan_codeNull()
            Me(Me.tablePullItemSim.Plan_codeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isp_m_t_codeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.P_m_t_codeColumn)
        End Function
        
        Public Sub Setp_m_t_codeNull()
            Me(Me.tablePullItemSim.P_m_t_codeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isproduct_codeNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Product_codeColumn)
        End Function
        
        Public Sub Setproduct_codeNull()
            Me(Me.tablePullItemSim.Product_codeColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Isunit_costNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Unit_costColumn)
        End Function
        
        Public Sub Setunit_costNull()
            Me(Me.tablePullItemSim.Unit_costColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsCVNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.CVColumn)
        End Function
        
        Public Sub SetCVNull()
            Me(Me.tablePullItemSim.CVColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Istotal_data_pointsNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSim.Total_data_pointsColumn)
        End Function
        
        Public Sub Settotal_data_pointsNull()
            Me(Me.tablePullItemSim.Total_data_pointsColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class PullItemSimForecastRow
        Inherits Global.System.Data.DataRow
        
        Private tablePullItemSimForecast As PullItemSimForecastDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePullItemSimForecast = CType(Me.Table,PullItemSimForecastDataTable)
        End Sub
        
        Public Property Whse() As String
            Get
                If Me.IswhseNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSimForecast.WhseColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSimForecast.WhseColumn) = value
            End Set
        End Property
        
        Public Property Pull_item() As String
            Get
                If Me.Ispull_itemNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSimForecast.Pull_itemColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSimForecast.Pull_itemColumn) = value
            End Set
        End Property
        
        Public Property PullItemDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSimForecast.PullItemDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PullItemDate' in table 'PullItemSimForecast' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSimForecast.PullItemDateColumn) = value
            End Set
        End Property
        
        Public Property PullItemQty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSimForecast.PullItemQtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PullItemQty' in table 'PullItemSimForecast' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSimForecast.PullItemQtyColumn) = value
            End Set
        End Property
        
        Public Function IswhseNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimForecast.WhseColumn)
        End Function
        
        Public Sub SetwhseNull()
            Me(Me.tablePullItemSimForecast.WhseColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ispull_itemNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimForecast.Pull_itemColumn)
        End Function
        
        Public Sub Setpull_itemNull()
            Me(Me.tablePullItemSimForecast.Pull_itemColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPullItemDateNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimForecast.PullItemDateColumn)
        End Function
        
        Public Sub SetPullItemDateNull()
            Me(Me.tablePullItemSimForecast.PullItemDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsPullItemQtyNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimForecast.PullItemQtyColumn)
        End Function
        
        Public Sub SetPullItemQtyNull()
            Me(Me.tablePullItemSimForecast.PullItemQtyColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class PullItemSimHistoryRow
        Inherits Global.System.Data.DataRow
        
        Private tablePullItemSimHistory As PullItemSimHistoryDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePullItemSimHistory = CType(Me.Table,PullItemSimHistoryDataTable)
        End Sub
        
        Public Property Whse() As String
            Get
                If Me.IswhseNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSimHistory.WhseColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSimHistory.WhseColumn) = value
            End Set
        End Property
        
        Public Property Pull_item() As String
            Get
                If Me.Ispull_itemNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSimHistory.Pull_itemColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSimHistory.Pull_itemColumn) = value
            End Set
        End Property
        
        Public Property PullItemDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSimHistory.PullItemDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PullItemDate' in table 'PullItemSimHistory' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSimHistory.PullItemDateColumn) = value
            End Set
        End Property
        
        Public Property PullItemQty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSimHistory.PullItemQtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PullItemQty' in table 'PullItemSimHistory' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSimHistory.PullItemQtyColumn) = value
            End Set
        End Property
        
        Public Function IswhseNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimHistory.WhseColumn)
        End Function
        
        Public Sub SetwhseNull()
            Me(Me.tablePullItemSimHistory.WhseColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function Ispull_itemNull() As Boolean
            Return Me.IsNull(Me.tablePullItemSimHistory.Pull_itemColumn)
        End Function
        
    End Class
    
End Class

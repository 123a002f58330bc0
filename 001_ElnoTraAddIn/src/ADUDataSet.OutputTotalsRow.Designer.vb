Partial Public Class ADUDataSet
    Inherits DataSet

    Partial Public Class OutputTotalsRow
        Inherits DataRow

        Public Property BufferOrder() As Integer
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.BufferOrderColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BufferOrder' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableOutputTotals.BufferOrderColumn) = value
            End Set
        End Property

        Public Property OnHandExcess() As Integer
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.OnHandExcessColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OnHandExcess' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableOutputTotals.OnHandExcessColumn) = value
            End Set
        End Property

        Public Property OnHandExpedite() As Integer
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.OnHandExpediteColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OnHandExpedite' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableOutputTotals.OnHandExpediteColumn) = value
            End Set
        End Property

        Public Property OnHandNormal() As Integer
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.OnHandNormalColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OnHandNormal' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableOutputTotals.OnHandNormalColumn) = value
            End Set
        End Property

        Public Property ExcessInventory() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.ExcessInventoryColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ExcessInventory' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.ExcessInventoryColumn) = value
            End Set
        End Property

        Public Property ExcessOrders() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.ExcessOrdersColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ExcessOrders' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.ExcessOrdersColumn) = value
            End Set
        End Property

        Public Property OnHandDollars() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.OnHandDollarsColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OnHandDollars' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.OnHandDollarsColumn) = value
            End Set
        End Property

        Public Property OnOrderDollars() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.OnOrderDollarsColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'OnOrderDollars' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.OnOrderDollarsColumn) = value
            End Set
        End Property

        Public Property ExcessInventoryCost() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.ExcessInventoryCostColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ExcessInventoryCost' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.ExcessInventoryCostColumn) = value
            End Set
        End Property

        Public Property Week1() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week1Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week1' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week1Column) = value
            End Set
        End Property

        Public Property Week2() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week2Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week2' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week2Column) = value
            End Set
        End Property

        Public Property Week3() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week3Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week3' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week3Column) = value
            End Set
        End Property

        Public Property Week4() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week4Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week4' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week4Column) = value
            End Set
        End Property

        Public Property Week5() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week5Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week5' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week5Column) = value
            End Set
        End Property

        Public Property Week6() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week6Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week6' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week6Column) = value
            End Set
        End Property

        Public Property Week7() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week7Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week7' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week7Column) = value
            End Set
        End Property

        Public Property Week8() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week8Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week8' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week8Column) = value
            End Set
        End Property

        Public Property Week9() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week9Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week9' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week9Column) = value
            End Set
        End Property

        Public Property Week10() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week10Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week10' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week10Column) = value
            End Set
        End Property

        Public Property Week11() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week11Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week11' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week11Column) = value
            End Set
        End Property

        Public Property Week12() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week12Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week12' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week12Column) = value
            End Set
        End Property

        Public Property Week13() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableOutputTotals.Week13Column), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Week13' in table 'OutputTotals' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableOutputTotals.Week13Column) = value
            End Set
        End Property

        Public Function IsBufferExcessNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.BufferExcessColumn)
        End Function

        Public Sub SetBufferExcessNull()
            Me(Me.tableOutputTotals.BufferExcessColumn) = System.Convert.DBNull
        End Sub

        Public Function IsBufferCriticalNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.BufferCriticalColumn)
        End Function

        Public Sub SetBufferCriticalNull()
            Me(Me.tableOutputTotals.BufferCriticalColumn) = System.Convert.DBNull
        End Sub

        Public Function IsBufferNormalNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.BufferNormalColumn)
        End Function

        Public Sub SetBufferNormalNull()
            Me(Me.tableOutputTotals.BufferNormalColumn) = System.Convert.DBNull
        End Sub

        Public Function IsBufferOrderNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.BufferOrderColumn)
        End Function

        Public Sub SetBufferOrderNull()
            Me(Me.tableOutputTotals.BufferOrderColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOnHandExcessNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.OnHandExcessColumn)
        End Function

        Public Sub SetOnHandExcessNull()
            Me(Me.tableOutputTotals.OnHandExcessColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOnHandExpediteNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.OnHandExpediteColumn)
        End Function

        Public Sub SetOnHandExpediteNull()
            Me(Me.tableOutputTotals.OnHandExpediteColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOnHandNormalNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.OnHandNormalColumn)
        End Function

        Public Sub SetOnHandNormalNull()
            Me(Me.tableOutputTotals.OnHandNormalColumn) = System.Convert.DBNull
        End Sub

        Public Function IsExcessInventoryNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.ExcessInventoryColumn)
        End Function

        Public Sub SetExcessInventoryNull()
            Me(Me.tableOutputTotals.ExcessInventoryColumn) = System.Convert.DBNull
        End Sub

        Public Function IsExcessOrdersNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.ExcessOrdersColumn)
        End Function

        Public Sub SetExcessOrdersNull()
            Me(Me.tableOutputTotals.ExcessOrdersColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOnHandDollarsNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.OnHandDollarsColumn)
        End Function

        Public Sub SetOnHandDollarsNull()
            Me(Me.tableOutputTotals.OnHandDollarsColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOnOrderDollarsNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.OnOrderDollarsColumn)
        End Function

        Public Sub SetOnOrderDollarsNull()
            Me(Me.tableOutputTotals.OnOrderDollarsColumn) = System.Convert.DBNull
        End Sub

        Public Function IsExcessInventoryCostNull() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.ExcessInventoryCostColumn)
        End Function

        Public Sub SetExcessInventoryCostNull()
            Me(Me.tableOutputTotals.ExcessInventoryCostColumn) = System.Convert.DBNull
        End Sub

        Public Function IsWeek1Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week1Column)
        End Function

        Public Sub SetWeek1Null()
            Me(Me.tableOutputTotals.Week1Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek2Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week2Column)
        End Function

        Public Sub SetWeek2Null()
            Me(Me.tableOutputTotals.Week2Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek3Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week3Column)
        End Function

        Public Sub SetWeek3Null()
            Me(Me.tableOutputTotals.Week3Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek4Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week4Column)
        End Function

        Public Sub SetWeek4Null()
            Me(Me.tableOutputTotals.Week4Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek5Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week5Column)
        End Function

        Public Sub SetWeek5Null()
            Me(Me.tableOutputTotals.Week5Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek6Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week6Column)
        End Function

        Public Sub SetWeek6Null()
            Me(Me.tableOutputTotals.Week6Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek7Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week7Column)
        End Function

        Public Sub SetWeek7Null()
            Me(Me.tableOutputTotals.Week7Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek8Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week8Column)
        End Function

        Public Sub SetWeek8Null()
            Me(Me.tableOutputTotals.Week8Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek9Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week9Column)
        End Function

        Public Sub SetWeek9Null()
            Me(Me.tableOutputTotals.Week9Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek10Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week10Column)
        End Function

        Public Sub SetWeek10Null()
            Me(Me.tableOutputTotals.Week10Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek11Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week11Column)
        End Function

        Public Sub SetWeek11Null()
            Me(Me.tableOutputTotals.Week11Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek12Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week12Column)
        End Function

        Public Sub SetWeek12Null()
            Me(Me.tableOutputTotals.Week12Column) = System.Convert.DBNull
        End Sub

        Public Function IsWeek13Null() As Boolean
            Return Me.IsNull(Me.tableOutputTotals.Week13Column)
        End Function

        Public Sub SetWeek13Null()
            Me(Me.tableOutputTotals.Week13Column) = System.Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class PullItemSimRowChangeEvent
        Inherits EventArgs

        Private ReadOnly eventRow As PullItemSimRow
        Private ReadOnly eventAction As DataRowAction

        Public Sub New(ByVal row As PullItemSimRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As PullItemSimRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class PullItemSimForecastRowChangeEvent
        Inherits EventArgs

        Private ReadOnly eventRow As PullItemSimForecastRow
        Private ReadOnly eventAction As DataRowAction

        Public Sub New(ByVal row As PullItemSimForecastRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As PullItemSimForecastRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class PullItemSimHistoryRowChangeEvent
        Inherits EventArgs

        Private ReadOnly eventRow As PullItemSimHistoryRow
        Private ReadOnly eventAction As DataRowAction

        Public Sub New(ByVal row As PullItemSimHistoryRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As PullItemSimHistoryRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class OutputDataRowChangeEvent
        Inherits EventArgs

        Private ReadOnly eventRow As OutputDataRow
        Private ReadOnly eventAction As DataRowAction

        Public Sub New(ByVal row As OutputDataRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As OutputDataRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class OutputTotalsRowChangeEvent
        Inherits EventArgs

        Private ReadOnly eventRow As OutputTotalsRow
        Private ReadOnly eventAction As DataRowAction

        Public Sub New(ByVal row As OutputTotalsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As OutputTotalsRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    Public Delegate Sub PullItemSimRowChangeEventHandler(ByVal sender As Object, ByVal e As PullItemSimRowChangeEvent)

    Public Delegate Sub PullItemSimForecastRowChangeEventHandler(ByVal sender As Object, ByVal e As PullItemSimForecastRowChangeEvent)

    Public Delegate Sub PullItemSimHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As PullItemSimHistoryRowChangeEvent)

    Public Delegate Sub OutputDataRowChangeEventHandler(ByVal sender As Object, ByVal e As OutputDataRowChangeEvent)

    Public Delegate Sub OutputTotalsRowChangeEventHandler(ByVal sender As Object, ByVal e As OutputTotalsRowChangeEvent)

End Class

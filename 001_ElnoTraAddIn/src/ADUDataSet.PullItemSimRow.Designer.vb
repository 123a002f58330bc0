Partial Public Class ADUDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class OutputTotalsDataTable
        Inherits Global.System.Data.TypedTableBase(Of OutputTotalsRow)
        
        Public Overloads Sub AddOutputTotalsRow(ByVal row As OutputTotalsRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Overloads Function AddOutputTotalsRow( _
                    ByVal BufferExcess As Integer,  _
                    ByVal BufferCritical As Integer,  _
                    ByVal BufferNormal As Integer,  _
                    ByVal BufferOrder As Integer,  _
                    ByVal OnHandExcess As Integer,  _
                    ByVal OnHandExpedite As Integer,  _
                    ByVal OnHandNormal As Integer,  _
                    ByVal ExcessInventory As Decimal,  _
                    ByVal ExcessOrders As Decimal,  _
                    ByVal OnHandDollars As Decimal,  _
                    ByVal OnOrderDollars As Decimal,  _
                    ByVal ExcessInventoryCost As Decimal,  _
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
                    ByVal Week13 As Decimal) As OutputTotalsRow
            Dim rowOutputTotalsRow As OutputTotalsRow = CType(Me.NewRow,OutputTotalsRow)
            Dim columnValuesArray() As Object = New Object() {BufferExcess, BufferCritical, BufferNormal, BufferOrder, OnHandExcess, OnHandExpedite, OnHandNormal, ExcessInventory, ExcessOrders, OnHandDollars, OnOrderDollars, ExcessInventoryCost, Week1, Week2, Week3, Week4, Week5, Week6, Week7, Week8, Week9, Week10, Week11, Week12, Week13}
            rowOutputTotalsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowOutputTotalsRow)
            Return rowOutputTotalsRow
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As OutputTotalsDataTable = CType(MyBase.Clone,OutputTotalsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OutputTotalsDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnBufferExcess = MyBase.Columns("BufferExcess")
            Me.columnBufferCritical = MyBase.Columns("BufferCritical")
            Me.columnBufferNormal = MyBase.Columns("BufferNormal")
            Me.columnBufferOrder = MyBase.Columns("BufferOrder")
            Me.columnOnHandExcess = MyBase.Columns("OnHandExcess")
            Me.columnOnHandExpedite = MyBase.Columns("OnHandExpedite")
            Me.columnOnHandNormal = MyBase.Columns("OnHandNormal")
            Me.columnExcessInventory = MyBase.Columns("ExcessInventory")
            Me.columnExcessOrders = MyBase.Columns("ExcessOrders")
            Me.columnOnHandDollars = MyBase.Columns("OnHandDollars")
            Me.columnOnOrderDollars = MyBase.Columns("OnOrderDollars")
            Me.columnExcessInventoryCost = MyBase.Columns("ExcessInventoryCost")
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
        
        Private Sub InitClass()
            Me.columnBufferExcess = New Global.System.Data.DataColumn("BufferExcess", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBufferExcess)
            Me.columnBufferCritical = New Global.System.Data.DataColumn("BufferCritical", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBufferCritical)
            Me.columnBufferNormal = New Global.System.Data.DataColumn("BufferNormal", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBufferNormal)
            Me.columnBufferOrder = New Global.System.Data.DataColumn("BufferOrder", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBufferOrder)
            Me.columnOnHandExcess = New Global.System.Data.DataColumn("OnHandExcess", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnHandExcess)
            Me.columnOnHandExpedite = New Global.System.Data.DataColumn("OnHandExpedite", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnHandExpedite)
            Me.columnOnHandNormal = New Global.System.Data.DataColumn("OnHandNormal", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnHandNormal)
            Me.columnExcessInventory = New Global.System.Data.DataColumn("ExcessInventory", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcessInventory)
            Me.columnExcessOrders = New Global.System.Data.DataColumn("ExcessOrders", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcessOrders)
            Me.columnOnHandDollars = New Global.System.Data.DataColumn("OnHandDollars", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnHandDollars)
            Me.columnOnOrderDollars = New Global.System.Data.DataColumn("OnOrderDollars", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOnOrderDollars)
            Me.columnExcessInventoryCost = New Global.System.Data.DataColumn("ExcessInventoryCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExcessInventoryCost)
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
            Me.columnBufferExcess.DefaultValue = CType(0,Integer)
            Me.columnBufferCritical.DefaultValue = CType(0,Integer)
            Me.columnBufferNormal.DefaultValue = CType(0,Integer)
            Me.columnBufferOrder.DefaultValue = CType(0,Integer)
            Me.columnOnHandExcess.DefaultValue = CType(0,Integer)
            Me.columnOnHandExpedite.DefaultValue = CType(0,Integer)
            Me.columnOnHandNormal.DefaultValue = CType(0,Integer)
            Me.columnExcessInventory.DefaultValue = CType(0,Decimal)
            Me.columnExcessOrders.DefaultValue = CType(0,Decimal)
            Me.columnOnHandDollars.DefaultValue = CType(0,Decimal)
            Me.columnOnOrderDollars.DefaultValue = CType(0,Decimal)
            Me.columnExcessInventoryCost.DefaultValue = CType(0,Decimal)
            Me.columnWeek1.DefaultValue = CType(0,Decimal)
            Me.columnWeek2.DefaultValue = CType(0,Decimal)
            Me.columnWeek3.DefaultValue = CType(0,Decimal)
            Me.columnWeek4.DefaultValue = CType(0,Decimal)
            Me.columnWeek5.DefaultValue = CType(0,Decimal)
            Me.columnWeek6.DefaultValue = CType(0,Decimal)
            Me.columnWeek7.DefaultValue = CType(0,Decimal)
            Me.columnWeek8.DefaultValue = CType(0,Decimal)
            Me.columnWeek9.DefaultValue = CType(0,Decimal)
            Me.columnWeek10.DefaultValue = CType(0,Decimal)
            Me.columnWeek11.DefaultValue = CType(0,Decimal)
            Me.columnWeek12.DefaultValue = CType(0,Decimal)
            Me.columnWeek13.DefaultValue = CType(0,Decimal)
        End Sub
        
        Public Function NewOutputTotalsRow() As OutputTotalsRow
            Return CType(Me.NewRow,OutputTotalsRow)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OutputTotalsRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(OutputTotalsRow)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.OutputTotalsRowChangedEvent) Is Nothing) Then
                RaiseEvent OutputTotalsRowChanged(Me, New OutputTotalsRowChangeEvent(CType(e.Row,OutputTotalsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.OutputTotalsRowChangingEvent) Is Nothing) Then
                RaiseEvent OutputTotalsRowChanging(Me, New OutputTotalsRowChangeEvent(CType(e.Row,OutputTotalsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.OutputTotalsRowDeletedEvent) Is Nothing) Then
                RaiseEvent OutputTotalsRowDeleted(Me, New OutputTotalsRowChangeEvent(CType(e.Row,OutputTotalsRow), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.OutputTotalsRowDeletingEvent) Is Nothing) Then
                RaiseEvent OutputTotalsRowDeleting(Me, New OutputTotalsRowChangeEvent(CType(e.Row,OutputTotalsRow), e.Action))
            End If
        End Sub
        
        Public Sub RemoveOutputTotalsRow(ByVal row As OutputTotalsRow)
            Me.Rows.Remove(row)
        End Sub
        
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
            attribute2.FixedValue = "OutputTotalsDataTable"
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
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class PullItemSimRow
        Inherits Global.System.Data.DataRow
        
        Private tablePullItemSim As PullItemSimDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablePullItemSim = CType(Me.Table,PullItemSimDataTable)
        End Sub
        
        Public Property Whse() As String
            Get
                If Me.IswhseNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.WhseColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.WhseColumn) = value
            End Set
        End Property
        
        Public Property Pull_item() As String
            Get
                If Me.Ispull_itemNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.Pull_itemColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.Pull_itemColumn) = value
            End Set
        End Property
        
        Public Property Adu() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.AduColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'adu' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.AduColumn) = value
            End Set
        End Property
        
        Public Property Max_supply() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Max_supplyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'max_supply' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Max_supplyColumn) = value
            End Set
        End Property
        
        Public Property Last_calc() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Last_calcColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'last_calc' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Last_calcColumn) = value
            End Set
        End Property
        
        Public Property Trigger_point() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Trigger_pointColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trigger_point' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Trigger_pointColumn) = value
            End Set
        End Property
        
        Public Property Strategic_buffer() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Strategic_bufferColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'strategic_buffer' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Strategic_bufferColumn) = value
            End Set
        End Property
        
        Public Property Safety_stock() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Safety_stockColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'safety_stock' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Safety_stockColumn) = value
            End Set
        End Property
        
        Public Property Buffer_status() As String
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Buffer_statusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'buffer_status' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Buffer_statusColumn) = value
            End Set
        End Property
        
        Public Property Std_dev() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Std_devColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'std_dev' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Std_devColumn) = value
            End Set
        End Property
        
        Public Property Service_level() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Service_levelColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'service_level' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Service_levelColumn) = value
            End Set
        End Property
        
        Public Property On_hand_status() As String
            Get
                If Me.Ison_hand_statusNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tablePullItemSim.On_hand_statusColumn),String)
                End If
            End Get
            Set
                Me(Me.tablePullItemSim.On_hand_statusColumn) = value
            End Set
        End Property
        
        Public Property OnHandActionQty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.OnHandActionQtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OnHandActionQty' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.OnHandActionQtyColumn) = value
            End Set
        End Property
        
        Public Property Num_Of_Orders() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.Num_Of_OrdersColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Num_Of_Orders' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.Num_Of_OrdersColumn) = value
            End Set
        End Property
        
        Public Property BufferActionQty() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.BufferActionQtyColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BufferActionQty' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.BufferActionQtyColumn) = value
            End Set
        End Property
        
        Public Property TaktTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.TaktTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TaktTime' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.TaktTimeColumn) = value
            End Set
        End Property
        
        Public Property BetaFactor() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablePullItemSim.BetaFactorColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BetaFactor' in table 'PullItemSim' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePullItemSim.BetaFactorColumn) = value
            End Set
        End Property
        
    End Class
    
End Class

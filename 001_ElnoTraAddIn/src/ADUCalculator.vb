''' <summary>
''' Computes buffer figures per item for one warehouse and returns them as a copy of the OutputData
''' table of an ADUDataSet. Calculate creates the IDOClient and takes items from ItemMaster, which
''' is filtered and ranked by Popularity. For each item it adds on-hand and on-order quantities.
''' CalcBufferDataADO then blends a 13-week consumption average with a 4-week planned-demand
''' average, derives deviation, safety stock, trigger point and maximum supply, and sets the
''' statuses. CreateResultsTable turns the simulated rows into output rows with weekly buckets and a
''' totals row. The loaded tables are cached in private fields, all are first read through the
''' client while Calculate holds it open, and dates are rolled over weekends and a fixed set of
''' holidays.
''' </summary>
Public Class ADUCalculator
    ''' <summary>
    ''' Weeks of consumption history read from material transactions. The history average divides by
    ''' 13 × 5 = 65 business days.
    ''' </summary>
    Private ReadOnly _aduHistoryUsage As Integer = 13
    ''' <summary>
    ''' Weeks of planned demand looked ahead. The future average divides by 4 × 5 = 20 business
    ''' days.
    ''' </summary>
    Private ReadOnly _aduFutureDemand As Integer = 4
    ''' <summary>
    ''' History and future weight pairs for the four bands of relative change chosen in
    ''' CalcBufferDataADO. Each pair sums to 1.0, and as the change grows the future weight rises
    ''' from 0.5 to 0.8.
    ''' </summary>
    Private ReadOnly _weightHistory0 As Decimal = CDec(0.5)
    Private ReadOnly _weightHistory1 As Decimal = CDec(0.4)
    Private ReadOnly _weightHistory2 As Decimal = CDec(0.3)
    Private ReadOnly _weightHistory3 As Decimal = CDec(0.2)
    Private ReadOnly _weightFuture0 As Decimal = CDec(0.5)
    Private ReadOnly _weightFuture1 As Decimal = CDec(0.6)
    Private ReadOnly _weightFuture2 As Decimal = CDec(0.7)
    Private ReadOnly _weightFuture3 As Decimal = CDec(0.8)
    ''' <summary>
    ''' Upper bounds of the first three bands of relative change: 10%, 30% and 50%. Any change above
    ''' 50% uses the band-3 weights.
    ''' </summary>
    Private ReadOnly _weightPctChange0 As Decimal = CDec(0.1)
    Private ReadOnly _weightPctChange1 As Decimal = CDec(0.3)
    Private ReadOnly _weightPctChange2 As Decimal = CDec(0.5)

    ''' <summary>
    ''' Cached result tables. Each loading property refills its field whenever it is Nothing or has
    ''' no rows, so an empty result is fetched again on every read.
    ''' </summary>
    Private _items As DataTable = Nothing
    Private _matltran As DataTable = Nothing
    Private _mrpsupdem As DataTable = Nothing
    Private _itemwh As DataTable = Nothing
    Private _poitems As DataTable = Nothing
    ''' <summary>
    ''' Set in Calculate before any data property is read, because every loading property calls it.
    ''' </summary>
    Private _client As IDOClient = Nothing
    ''' <summary>
    ''' Per-item count of history and planning rows, built lazily by Popularity.
    ''' </summary>
    Private _popularity As Dictionary(Of String, Integer) = Nothing
    ''' <summary>
    ''' Warehouse code used in every warehouse filter. When it is empty, the Warehouse property
    ''' fills it with the default read through the client.
    ''' </summary>
    Public Property _whse As String = ""
    Private Class WarehouseItem
        Public Property Whse As String
        Public Property Item As String
        Public Property QtyOnHand As Decimal
        Public Property QtyOrdered As Decimal
        Public Property QtyTrans As Decimal
        Public Property QtyWip As Decimal
    End Class
    ''' <summary>
    ''' A date and quantity pair used for both consumption history and planned demand. Dates are
    ''' normalised to business days, so grouping by TransDate sums one day's quantities.
    ''' </summary>
    Private Class ItemTransaction
        Public Property TransDate As DateTime
        Public Property Qty As Decimal
    End Class
    Private Class DailyBucketItem
        Public Property Item As String = ""
        Public Property Qty As Decimal = CDec(0)
        Public Sub New(item As String, qty As Decimal)
            Me.Item = item
            Me.Qty = qty
        End Sub
    End Class
    ''' <summary>
    ''' A week-of-year number and a quantity, used by CreateResultsTable to bucket history and
    ''' forecast rows.
    ''' </summary>
    Private Class WeeklyQuantity
        Public Property Week As Integer
        Public Property Qty As Decimal
    End Class

    ''' <summary>
    ''' Start of the history window: 13 × 7 = 91 calendar days before now, time of day included.
    ''' </summary>
    Private ReadOnly Property MatltranStartDate As DateTime
        Get
            Return DateTime.Now.AddDays(-1 * _aduHistoryUsage * 7)
        End Get
    End Property
    ''' <summary>
    ''' End of the demand window: 4 × 7 = 28 days ahead. PlanningDetails has no lower bound, so
    ''' past-due rows are loaded too.
    ''' </summary>
    Private ReadOnly Property APSEndDate As DateTime
        Get
            Return DateTime.Now.AddDays(_aduFutureDemand * 7)
        End Get
    End Property
    ''' <summary>
    ''' Fixed service level. It must equal a key of the table in SimBetaFactor, because that lookup
    ''' has no fallback.
    ''' </summary>
    Private ReadOnly Property SimServiceLevel As Decimal
        Get
            Return CDec(0.95)
        End Get
    End Property
    ''' <summary>
    ''' Factor for the service level, multiplied into safety stock. The table is rebuilt on every
    ''' read and indexed by exact key, so a level missing from it throws KeyNotFoundException.
    ''' </summary>
    Private ReadOnly Property SimBetaFactor As Decimal
        Get
            Dim servicelevelDictionary As New Dictionary(Of Decimal, Decimal)
            servicelevelDictionary.Add(CDec(0.5), CDec(0))
            servicelevelDictionary.Add(CDec(0.55), CDec(0.13))
            servicelevelDictionary.Add(CDec(0.6), CDec(0.25))
            servicelevelDictionary.Add(CDec(0.65), CDec(0.39))
            servicelevelDictionary.Add(CDec(0.7), CDec(0.52))
            servicelevelDictionary.Add(CDec(0.75), CDec(0.67))
            servicelevelDictionary.Add(CDec(0.8), CDec(0.84))
            servicelevelDictionary.Add(CDec(0.81), CDec(0.88))
            servicelevelDictionary.Add(CDec(0.82), CDec(0.92))
            servicelevelDictionary.Add(CDec(0.83), CDec(0.95))
            servicelevelDictionary.Add(CDec(0.84), CDec(0.99))
            servicelevelDictionary.Add(CDec(0.85), CDec(1.04))
            servicelevelDictionary.Add(CDec(0.86), CDec(1.08))
            servicelevelDictionary.Add(CDec(0.87), CDec(1.13))
            servicelevelDictionary.Add(CDec(0.88), CDec(1.17))
            servicelevelDictionary.Add(CDec(0.89), CDec(1.23))
            servicelevelDictionary.Add(CDec(0.9), CDec(1.28))
            servicelevelDictionary.Add(CDec(0.91), CDec(1.34))
            servicelevelDictionary.Add(CDec(0.92), CDec(1.41))
            servicelevelDictionary.Add(CDec(0.93), CDec(1.48))
            servicelevelDictionary.Add(CDec(0.94), CDec(1.55))
            servicelevelDictionary.Add(CDec(0.95), CDec(1.64))
            servicelevelDictionary.Add(CDec(0.96), CDec(1.75))
            servicelevelDictionary.Add(CDec(0.97), CDec(1.88))
            servicelevelDictionary.Add(CDec(0.98), CDec(2.05))
            servicelevelDictionary.Add(CDec(0.99), CDec(2.33))
            servicelevelDictionary.Add(CDec(0.995), CDec(2.58))
            servicelevelDictionary.Add(CDec(0.996), CDec(2.65))
            servicelevelDictionary.Add(CDec(0.997), CDec(2.75))
            servicelevelDictionary.Add(CDec(0.998), CDec(2.88))
            servicelevelDictionary.Add(CDec(0.999), CDec(3.09))
            servicelevelDictionary.Add(CDec(0.9999), CDec(3.72))

            ' With SimServiceLevel at 0.95 this returns 1.64.
            Return servicelevelDictionary(SimServiceLevel)

        End Get
    End Property
    ''' <summary>
    ''' Reads the default warehouse through the client only while _whse is empty and stores it
    ''' there. Later reads and every filter reuse it, and an empty result causes the query to run
    ''' again next time.
    ''' </summary>
    Private ReadOnly Property Warehouse As String
        Get
            If String.IsNullOrEmpty(_whse) Then
                _whse = _client.GetScalar("SLInvParms", "DefWhse", "", "")
            End If
            Return _whse
        End Get
    End Property
    ''' <summary>
    ''' Counts the rows each item has in MaterialTransactions plus PlanningDetails. For example, 3
    ''' transactions and 2 planning rows give 5. An item in neither table has no key, which
    ''' ItemMaster uses to drop it.
    ''' </summary>
    Private ReadOnly Property Popularity As Dictionary(Of String, Integer)
        Get
            If _popularity Is Nothing OrElse _popularity.Count = 0 Then
                _popularity = New Dictionary(Of String, Integer)
                Dim dt As DataTable = MaterialTransactions
                If dt.Rows.Count > 0 Then
                    ' Count the material transactions of each item.
                    For Each dr As DataRow In dt.Rows
                        Dim item As String = dr("Item").ToString()
                        If Not _popularity.ContainsKey(item) Then
                            _popularity.Add(item, 1)
                        Else
                            _popularity(item) += 1
                        End If
                    Next
                End If
                Dim dt2 As DataTable = PlanningDetails
                If dt2.Rows.Count > 0 Then
                    ' Add the planning details transactions of each item.
                    For Each dr As DataRow In dt2.Rows
                        Dim item As String = dr("Item").ToString()
                        If Not _popularity.ContainsKey(item) Then
                            _popularity.Add(item, 1)
                        Else
                            _popularity(item) += 1
                        End If
                    Next
                End If


                ' Rebuilds the dictionary from a sequence sorted by count descending, then by item
                ' code. Lookups by key return the same counts either way.
                If _popularity.Count > 0 Then
                    _popularity = _popularity.OrderByDescending(Function(p) p.Value) _
                                             .ThenBy(Function(p) p.Key) _
                                             .ToDictionary(Function(k) k.Key, Function(v) v.Value)
                End If
            End If
            Return _popularity
        End Get
    End Property
    ''' <summary>
    ''' Loads items whose filter values select material type M, PMT code P and unit cost above the
    ''' given figure, ordered by year-to-date usage. It then adds a PopularityIndex column and
    ''' deletes each item that Popularity lacks.
    ''' </summary>
    Private ReadOnly Property ItemMaster As DataTable
        Get
            If _items Is Nothing OrElse _items.Rows.Count = 0 Then
                _items = _client.Load("SLItems", "DaysSupply,Description,Item,LeadTime,LowLevel,MatlType,OrderMin,OrderMult,PlanCode,PMTCode,ProductCode,UnitCost", "MatlType = 'M' AND PMTCode = 'P' AND UnitCost > '1.99'", "QtyUsedYtd DESC", 0)
                If _items IsNot Nothing AndAlso _items.Rows.Count > 0 Then
                    ' Added before the loop so that each kept row can take its count.
                    _items.Columns.Add("PopularityIndex", GetType(Integer))
                    ' When Popularity is empty, no row is removed and PopularityIndex stays unset
                    ' on every row.
                    If Popularity.Count > 0 Then
                        ' Remove any item without any Material Transaction and Planning details transaction.
                        For Each dr As DataRow In _items.Rows
                            Dim item As String = dr("Item").ToString()
                            If Not Popularity.ContainsKey(item) Then
                                dr.Delete()
                            Else
                                dr("PopularityIndex") = Popularity(item)
                            End If
                        Next
                        ' Commits the deletions so the cached table holds only the kept rows.
                        _items.AcceptChanges()
                    End If
                End If
            End If
            Return _items
        End Get
    End Property
    ''' <summary>
    ''' Quantities on hand, ordered, in transit and in WIP for every item in Warehouse. Calculate
    ''' uses only the first row that matches each item.
    ''' </summary>
    Private ReadOnly Property ItemsByWarehouse As DataTable
        Get
            If _itemwh Is Nothing OrElse _itemwh.Rows.Count = 0 Then
                ' Single quotes in the warehouse code are doubled so the filter text stays well
                ' formed.
                _itemwh = _client.Load("SLItemwhses", "Item,QtyOnHand,QtyOrdered,QtyTrans,QtyWip", "Whse = '" & Replace(Warehouse, "'", "''") & "'", "Item", 0)
            End If
            Return _itemwh
        End Get
    End Property
    Private ReadOnly Property PurchaseOrderItems As DataTable
        Get
            If _poitems Is Nothing OrElse _poitems.Rows.Count = 0 Then
                _poitems = _client.Load("SLPoitems", "Item,QtyOrdered", "Stat = 'P' AND RefType = 'I' AND Whse = '" & Replace(Warehouse, "'", "''") & "'", "", 0)
            End If
            Return _poitems
        End Get
    End Property
    Private ReadOnly Property MaterialTransactions As DataTable
        Get
            If _matltran Is Nothing OrElse _matltran.Rows.Count = 0 Then
                Dim where As String
                ' Keeps nonzero quantities dated from 91 days ago up to one day after now, of
                ' types S, I, W, G and T. T rows count only when negative and not at location
                ' TRANSIT, G rows only with RefType F, and W rows only with a RefType other than P
                ' or R.
                where = "(Whse = '" & Replace(Warehouse, "'", "''") & "' AND Qty <> 0 AND TransDate >= '" & MatltranStartDate.ToString("yyyy-MM-dd HH:mm:ss") &
                        "' and TransDate < '" & DateTime.Now.AddDays(1).ToString("yyyy-MM-dd HH:mm:ss") & "')" &
                        " AND (TransType IN ('S','I','W','G','T'))" &
                        " AND (TransType <> 'T' OR (Qty < 0 AND Loc <> 'TRANSIT'))" &
                        " AND (TransType <> 'G' OR RefType = 'F')" &
                        " AND (TransType <> 'W' OR (RefType <> 'P' and RefType <> 'R')) "
                ' Rows come sorted by item and then by date.
                _matltran = _client.Load("SLMatltrans", "Item,Qty,TransDate", where, "Item,TransDate", 0)
            End If
            Return _matltran
        End Get
    End Property
    ''' <summary>
    ''' Requirement rows (RcptRqmt Q) with a nonzero quantity due on or before APSEndDate. Overdue
    ''' rows are included here and moved to the current business day in CalcBufferDataADO.
    ''' </summary>
    Private ReadOnly Property PlanningDetails As DataTable
        Get
            If _mrpsupdem Is Nothing OrElse _mrpsupdem.Rows.Count = 0 Then
                Dim where As String
                where = "RcptRqmt = 'Q' AND QtyReq <> 0"
                where += " AND DueDate <= '" & APSEndDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                _mrpsupdem = _client.Load("SLPlanningDetails", "DueDate,Item,QtyReq", where, "Item,DueDate", 0)

            End If
            Return _mrpsupdem
        End Get
    End Property


    ''' <summary>
    ''' Builds one PullItemSim row per item in descending popularity and converts them with
    ''' CreateResultsTable. It returns a copy of OutputData, or an empty table with the same schema
    ''' when no item passes the item-master filter.
    ''' </summary>
    Public Function Calculate(runtimeUrl As String, username As String, password As String, config As String) As DataTable
        Using data As ADUDataSet = New ADUDataSet()            ' Get result table
            ' Clone copies the schema only, so the returned table stays usable after the dataset
            ' is disposed at the end of the Using block. Rows are imported into it at the end.
            Dim dt As DataTable = data.OutputData.Clone()
            Try
                ' Must come before ItemMaster is read, since every loading property calls _client.
                _client = New IDOClient(runtimeUrl, username, password, config)
                ' Every loading property is first read inside this block, and the tables stay
                ' cached in their fields after the client is disposed.
                Using _client   ' open connection
                    ' Get item master data
                    Dim items As DataTable = ItemMaster 'Here we check a few fields to weed out items not needing a buffer
                    ' No items left after filtering returns the empty clone.
                    If items.Rows.Count = 0 Then
                        Return dt
                    End If
                    ' Item master data has been filtered and pre-sorted

                    For Each ir As DataRow In items.Select("", "PopularityIndex DESC")    ' Loop each item
                        ' Rows come in descending PopularityIndex order, which also fixes the
                        ' order of rows in the result.
                        Dim item As String = ir("Item").ToString()

                        ' Get qtys from iteminfo table
                        Dim qtyonhand As Decimal = 0
                        Dim qtyordered As Decimal = 0
                        Dim qtytransit As Decimal = 0
                        Dim qtywip As Decimal = 0
                        ' Only the first matching warehouse row is used. A non-numeric value
                        ' counts as 0, and an item with no row keeps all four at 0.
                        Dim iirs = ItemsByWarehouse.Select("Item = '" & item & "'")
                        If iirs IsNot Nothing AndAlso iirs.Count > 0 Then
                            qtyonhand = If(IsNumeric(iirs(0)("QtyOnHand")), CDec(iirs(0)("QtyOnHand")), 0)
                            qtyordered = If(IsNumeric(iirs(0)("QtyOrdered")), CDec(iirs(0)("QtyOrdered")), 0)
                            qtytransit = If(IsNumeric(iirs(0)("QtyTrans")), CDec(iirs(0)("QtyTrans")), 0)
                            qtywip = If(IsNumeric(iirs(0)("QtyWip")), CDec(iirs(0)("QtyWip")), 0)
                        End If

                        Dim qtypoitems As Decimal = 0
                        ' Each purchase-order line for the item adds its quantity to the on-order
                        ' total.
                        Dim poitemsrs = PurchaseOrderItems.Select("Item = '" & item & "'")
                        If poitemsrs IsNot Nothing AndAlso poitemsrs.Count > 0 Then
                            For Each r In poitemsrs
                                qtypoitems += If(IsNumeric(r("QtyOrdered")), CDec(r("QtyOrdered")), 0)
                            Next
                        End If
                        Dim pisRow As ADUDataSet.PullItemSimRow = data.PullItemSim.NewPullItemSimRow()
                        pisRow.Whse = Warehouse
                        pisRow.Pull_item = item
                        pisRow.BetaFactor = SimBetaFactor
                        pisRow.Service_level = SimServiceLevel
                        pisRow.Qty_on_hand = qtyonhand
                        ' On-order combines ordered, WIP, transit and PO-line quantities. For
                        ' example, 10 + 5 + 0 + 20 gives 35. This total, added to on-hand, drives
                        ' the buffer status.
                        pisRow.Qty_ordered = qtyordered + qtywip + qtytransit + qtypoitems
                        ' Non-numeric item-master fields default to 0. A lead time of 0 later
                        ' zeroes safety stock, the trigger point and the lead-time part of maximum
                        ' supply.
                        pisRow.Lead_time = If(IsNumeric(ir("LeadTime")), CInt(ir("LeadTime")), 0)
                        pisRow.Order_min = If(IsNumeric(ir("OrderMin")), CDec(ir("OrderMin")), 0)
                        pisRow.Order_mult = If(IsNumeric(ir("OrderMult")), CDec(ir("OrderMult")), 0)
                        pisRow.Days_supply = If(IsNumeric(ir("DaysSupply")), CDec(ir("DaysSupply")), 0)
                        pisRow.Description = ir("Description").ToString()
                        pisRow.Low_level = If(IsNumeric(ir("LowLevel")), CDec(ir("LowLevel")), 0)
                        pisRow.Matl_type = ir("MatlType").ToString()
                        pisRow.Plan_code = ir("PlanCode").ToString()
                        pisRow.P_m_t_code = ir("PMTCode").ToString()
                        pisRow.Product_code = ir("ProductCode").ToString()
                        pisRow.Unit_cost = If(IsNumeric(ir("UnitCost")), CDec(ir("UnitCost")), 0)
                        ' The popularity count is carried as Total_data_points and shown later as
                        ' Popularity_Index.
                        pisRow.Total_data_points = If(Popularity.ContainsKey(item), Popularity(item), 0)
                        ' Fills the calculated fields of pisRow and adds its history and forecast
                        ' rows to data. This happens before the row itself joins PullItemSim.
                        CalcBufferDataADO(data, pisRow)

                        data.PullItemSim.Rows.Add(pisRow)
                    Next        ' Get Next Item

                    ' Output data for this item
                    CreateResultsTable(data) ' pis data -> output data
                    For i As Integer = 0 To data.OutputData.Rows.Count - 1
                        ' ImportRow copies each row into the cloned table with its values.
                        dt.ImportRow(data.OutputData.Rows(i))
                    Next
                    Return dt
                End Using      ' Close IDO connection
            Catch ex As Exception
                ' Any failure goes back to the caller, and the Using blocks still dispose the
                ' client and the dataset.
                Throw ex
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Runs Calculate on a thread-pool thread. The cached tables and _client are instance fields,
    ''' so concurrent calls on one instance share them.
    ''' </summary>
    Public Async Function CalculateAsync(runtimeURL As String, username As String, password As String, config As String) As Task(Of DataTable)
        Return Await Task.Run(Function() Calculate(runtimeURL, username, password, config))
    End Function
    Private Function GetDateSupplyReceipt(Item As String) As DateTime
        ' Planning rows for the item, earliest due date first.
        Dim detailsDr() As DataRow = PlanningDetails.Select("Item = '" & Item & "'", "DueDate ASC")
        ' With no planning rows, or a first value that is not a date, the current date and time
        ' are returned. CalcOnHandStatus compares the result with the run-out date.
        If detailsDr Is Nothing OrElse detailsDr.Count = 0 Then
            Return DateTime.Now
        Else
            Return If(IsDate(detailsDr(0)("DueDate")), CDate(detailsDr(0)("DueDate")), DateTime.Now)
        End If
    End Function
    ''' <summary>
    ''' Computes the figures for one item. The history average over 65 business days and the future
    ''' average over 20 are blended by weights chosen from their relative change. From that blend
    ''' and a deviation come safety stock, maximum supply, trigger point and strategic buffer,
    ''' followed by statuses and coverage days. The item's daily history and forecast rows are also
    ''' written into data.
    ''' </summary>
    Private Sub CalcBufferDataADO(data As ADUDataSet, pisr As ADUDataSet.PullItemSimRow)
        Try
            Dim aveHistoryADO As Decimal = 0
            Dim stdADO As Decimal = 0   ' Calculated standard deviation from consumption
            Dim aveFutureADO As Decimal = 0
            Dim wAvgADO As Decimal = 0        ' Trend based weighted average demand

            Dim cnt As Integer = 0
            Dim consoListADO As New List(Of ItemTransaction)
            Dim mpsTransOfThisItem As New List(Of ItemTransaction)

            ' Get consumption data from the material transactions
            Dim rowsDated() As DataRow = MaterialTransactions.Select("Item = '" & pisr.Pull_item & "'")
            If rowsDated IsNot Nothing AndAlso rowsDated.Count > 0 Then     ' Item found in material transactions
                ' Loop and store data points
                For Each dr In rowsDated
                    ' Rows whose TransDate is not a date are skipped.
                    If IsDate(dr("TransDate")) AndAlso CDate(dr("TransDate")) > Date.MinValue Then
                        ' The date part is rolled forward to a business day, so a Saturday
                        ' transaction counts on Monday, or on Tuesday if Monday is a holiday. Abs
                        ' makes negative quantities add to usage too: -4 and 3 give 7.
                        Dim historyTransaction As New ItemTransaction() With {
                            .TransDate = GetNextMcalDate(CDate(dr("TransDate"))),
                            .Qty = Math.Abs(If(IsNumeric(dr("Qty")), CDec(dr("Qty")), 0))
                        }
                        consoListADO.Add(historyTransaction)
                        cnt += 1
                    End If
                Next
            End If            ' Item found in material transactions

            ' Try summarizing transactions
            If consoListADO.Count > 0 Then
                ' Grouping by business date sums each day's quantities into one entry. Days
                ' without transactions get no entry.
                consoListADO = consoListADO.GroupBy(Function(m) m.TransDate).Select(Function(b) New ItemTransaction With {
                                                                                               .TransDate = b.Key,
                                                                                               .Qty = b.Sum(Function(x) x.Qty)
                                                                                               }).ToList()
                If consoListADO.Count = 0 Then
                    aveHistoryADO = 0
                Else
                    ' The divisor is always 65, not the number of days that have data. For
                    ' example, 130 units give 2 per day even if they all fell on a single day.
                    aveHistoryADO = consoListADO.Sum(Function(m) m.Qty) / CDec(_aduHistoryUsage * 5)
                End If
            End If ' Calc 13 week average from list

            ' Check if demand exists in the planning details
            Dim rowsDemand() As DataRow = PlanningDetails.Select("Item = '" & pisr.Pull_item & "'")
            If rowsDemand IsNot Nothing AndAlso rowsDemand.Count > 0 Then     ' Item found in planning details

                ' Loop and store data points
                For Each dr In rowsDemand
                    ' Rows whose DueDate is not a date are skipped.
                    If IsDate(dr("DueDate")) AndAlso CDate(dr("DueDate")) > Date.MinValue Then
                        Dim demandTransaction As New ItemTransaction

                        ' Past due demand is moved to the next business day from today
                        If CDate(dr("DueDate")).Date < DateTime.Now.Date Then
                            ' If today is a business day, GetNextMcalDate returns today's date, so
                            ' overdue demand groups with today's demand.
                            demandTransaction.TransDate = GetNextMcalDate(DateTime.Now)
                        Else
                            demandTransaction.TransDate = GetNextMcalDate(CDate(dr("DueDate")))
                        End If

                        ' Demand keeps its sign, unlike the Abs applied to history quantities.
                        demandTransaction.Qty = If(IsNumeric(dr("QtyReq")), CDec(dr("QtyReq")), 0)
                        mpsTransOfThisItem.Add(demandTransaction)
                        cnt += 1
                    End If
                Next
            End If            ' Item found in planning details

            ' Try summarizing transactions
            If mpsTransOfThisItem.Count > 0 Then
                mpsTransOfThisItem = mpsTransOfThisItem.GroupBy(Function(p) p.TransDate).Select(Function(b) New ItemTransaction With {
                                                                                         .TransDate = b.Key,
                                                                                         .Qty = b.Sum(Function(x) x.Qty)
                                                                                         }).ToList()
                If mpsTransOfThisItem.Count = 0 Then
                    aveFutureADO = 0
                Else
                    ' Divides by 20 wherever the demand falls inside the window: 40 units due give
                    ' 2 per day.
                    aveFutureADO = mpsTransOfThisItem.Sum(Function(m) m.Qty) / CDec(_aduFutureDemand * 5)
                End If
            End If
            ' Each grouped history day becomes one PullItemSimHistory row, which
            ' CreateResultsTable buckets by week.
            For Each i In consoListADO
                ' Weekends and holidays are already excluded
                Dim pisrADO As ADUDataSet.PullItemSimHistoryRow = data.PullItemSimHistory.NewPullItemSimHistoryRow
                pisrADO.Pull_item = pisr.Pull_item
                pisrADO.PullItemDate = i.TransDate
                pisrADO.PullItemQty = i.Qty
                pisrADO.Whse = pisr.Whse
                data.PullItemSimHistory.AddPullItemSimHistoryRow(pisrADO)
            Next

            ' Each grouped demand day becomes one PullItemSimForecast row, bucketed later into
            ' Future1 to Future4.
            For Each i In mpsTransOfThisItem
                ' Weekends and holidays are already excluded
                Dim pisrADO As ADUDataSet.PullItemSimForecastRow = data.PullItemSimForecast.NewPullItemSimForecastRow
                pisrADO.Pull_item = pisr.Pull_item
                pisrADO.PullItemDate = i.TransDate
                pisrADO.PullItemQty = i.Qty
                pisrADO.Whse = pisr.Whse
                data.PullItemSimForecast.AddPullItemSimForecastRow(pisrADO)
            Next


            Dim pctChangeADO As Decimal = CDec(0)
            ' Relative change is |future − history| / history. Zero history, or equal averages,
            ' give 0 and fall through to the future average alone.
            If aveHistoryADO = CDec(0) Or aveFutureADO - aveHistoryADO = CDec(0) Then
                pctChangeADO = CDec(0)
            Else
                pctChangeADO = Math.Abs((aveFutureADO - aveHistoryADO) / aveHistoryADO)
            End If
            ' A zero change means the weighted average is the future average. With no history and
            ' no demand the result is 0.
            If pctChangeADO = CDec(0) Then
                wAvgADO = aveFutureADO
            ElseIf pctChangeADO <= _weightPctChange0 Then
                ' For example, history 2 and future 2.2 give a change of 0.1, so the average is
                ' 0.5 × 2 + 0.5 × 2.2 = 2.1.
                wAvgADO = (_weightHistory0 * aveHistoryADO) + (_weightFuture0 * aveFutureADO)
            ElseIf pctChangeADO <= _weightPctChange1 Then
                ' For example, history 2 and future 2.5 give a change of 0.25, so the average is
                ' 0.4 × 2 + 0.6 × 2.5 = 2.3.
                wAvgADO = (_weightHistory1 * aveHistoryADO) + (_weightFuture1 * aveFutureADO)
            ElseIf pctChangeADO <= _weightPctChange2 Then
                wAvgADO = (_weightHistory2 * aveHistoryADO) + (_weightFuture2 * aveFutureADO)
            Else
                ' For example, history 2 and future 4 give a change of 1.0, so the average is 0.2
                ' × 2 + 0.8 × 4 = 3.6.
                wAvgADO = (_weightHistory3 * aveHistoryADO) + (_weightFuture3 * aveFutureADO)
            End If

            If aveHistoryADO = CDec(0) Then ' No usage, then assign an arbitrary round number for standard deviation
                ' For example, a weighted average of 3 with no usage gives a deviation of 1.5.
                stdADO = CDec(0.5) * wAvgADO
            Else
                Dim historyListOnlyADO As List(Of Decimal) = consoListADO.Select(Function(m) m.Qty).ToList
                If historyListOnlyADO Is Nothing OrElse historyListOnlyADO.Count = 0 Then
                    stdADO = CDec(0.5) * wAvgADO
                Else
                    ' Squared gaps from the 65-day mean are summed only over days that have
                    ' transactions, then divided by 65, in Double arithmetic. Days 60 and 70 give
                    ' a mean of 2 and (58² + 68²) / 65 ≈ 122.9, so the deviation is about 11.09.
                    Dim meanADO As Decimal = aveHistoryADO
                    ' 65 equals 13 weeks × 5 business days, the same divisor used for
                    ' aveHistoryADO.
                    Dim cntADO = 65
                    Dim varianceADO As Decimal = 0
                    For Each i In historyListOnlyADO
                        varianceADO += CDec(Math.Pow(i - meanADO, 2))
                    Next
                    varianceADO = varianceADO / cntADO
                    stdADO = CDec(Math.Sqrt(varianceADO))
                End If
            End If


            ' Calc buffer data
            Dim betaADO As Decimal = CDec(Math.Sqrt(CDbl(pisr.Lead_time)))
            ' The square root of the lead time is multiplied by the service-level factor, so
            ' safety stock = std × √LeadTime × 1.64 at 95 %. Example: std 2 and lead time 4 give
            ' √4 = 2 and safety stock ≈ 6.56. A lead time of zero makes safety stock zero.
            Dim ssafetyADO As Decimal = stdADO * betaADO * SimBetaFactor
            ' For example, average 2, lead time 4, days supply 10 and safety stock 6.56 give 2 ×
            ' 14 + 6.56 = 34.56.
            Dim maxSuppADO As Decimal = (wAvgADO * CDec(pisr.Lead_time + pisr.Days_supply)) + ssafetyADO
            ' With the same numbers, lead-time demand plus safety stock gives 4 × 2 + 6.56 =
            ' 14.56.
            Dim triggerADO As Decimal = (CDec(pisr.Lead_time) * wAvgADO) + ssafetyADO
            ' With the same numbers, half of the days-supply demand plus safety stock gives 10 × 2
            ' / 2 + 6.56 = 16.56.
            Dim strategicADO As Decimal = (pisr.Days_supply * wAvgADO / CDec(2)) + ssafetyADO
            Dim cv As Decimal = 0
            ' Deviation divided by weighted average. It stays 0 when either one is 0, which avoids
            ' dividing by zero.
            If stdADO <> CDec(0) AndAlso wAvgADO <> CDec(0) Then
                cv = stdADO / wAvgADO
            End If

            pisr.Adu = wAvgADO
            pisr.Std_dev = stdADO
            pisr.Safety_stock = ssafetyADO
            pisr.Max_supply = maxSuppADO
            pisr.Last_calc = Date.Now
            pisr.Trigger_point = triggerADO
            pisr.Strategic_buffer = strategicADO
            pisr.CV = cv

            ' Both statuses stay UNKNOWN, with action quantities and coverage fields left unset,
            ' when maximum supply is not positive. That happens, for example, to an item with
            ' neither history nor demand.
            pisr.Buffer_status = "UNKNOWN"
            pisr.On_hand_status = "UNKNOWN"

            ' If we could not calc these values we don't want the rest of the values
            If pisr.Max_supply > CDec(0) Then
                ' If all is good this is now the last calced date
                pisr.Last_calc = Date.Now

                ' The buffer status uses on-hand plus on-order, and the action quantity is then
                ' derived from that status.
                pisr.Buffer_status = CalcBufferStatus(pisr.Qty_on_hand, pisr.Qty_ordered, pisr.Max_supply, pisr.Trigger_point, pisr.Adu, CDec(pisr.Lead_time))
                pisr.BufferActionQty = CalcBufferActionQty(pisr.Buffer_status, pisr.Qty_on_hand, pisr.Qty_ordered, pisr.Max_supply, pisr.Adu, CDec(pisr.Lead_time), pisr.Pull_item, pisr.Whse, pisr.Order_min, pisr.Order_mult)

                ' The on-hand status uses on-hand alone, and may check planned due dates against
                ' the run-out date.
                pisr.On_hand_status = CalcOnHandStatus(pisr.Qty_on_hand, pisr.Max_supply, pisr.Safety_stock, pisr.Adu, CDec(pisr.Lead_time), pisr.Qty_ordered, pisr.Pull_item)
                pisr.OnHandActionQty = CalcOnHandActionQty(pisr.On_hand_status, pisr.Qty_on_hand, pisr.Max_supply, pisr.Trigger_point)

                Dim tmpCnt As Integer = 0
                ' A zero average gives 0 coverage days and a through date one calendar day ahead,
                ' rolled to a business day.
                If pisr.Adu = 0 Then
                    tmpCnt = 0
                    pisr.On_Hand_Days = 0
                    pisr.On_Hand_Through = GetNextMcalDate()
                Else
                    ' CInt rounds half to even, so 25 on hand at 2 per day gives 12.5, which
                    ' becomes 12. The through date is 12 calendar days ahead, rolled forward to a
                    ' business day.
                    tmpCnt = CInt(pisr.Qty_on_hand / pisr.Adu)
                    pisr.On_Hand_Days = tmpCnt
                    pisr.On_Hand_Through = GetNextMcalDate(tmpCnt)
                End If

                If pisr.Adu = 0 Then
                    tmpCnt = 0
                    pisr.Supply_Days = 0
                    pisr.Supply_Through = GetNextMcalDate()
                Else
                    ' Coverage includes on-order: 25 + 35 at 2 per day gives 30 days.
                    tmpCnt = CInt((pisr.Qty_on_hand + pisr.Qty_ordered) / pisr.Adu)
                    pisr.Supply_Days = tmpCnt
                    pisr.Supply_Through = GetNextMcalDate(tmpCnt)
                End If
            End If        ' - End if Max Supply > 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds OutputData and OutputTotals from PullItemSim. Each simulated row becomes one output
    ''' row with rounded figures, weekly history and forecast buckets, and a 13-week excess
    ''' projection, and one totals row follows. An empty PullItemSim adds nothing, not even a totals
    ''' row.
    ''' </summary>
    Private Sub CreateResultsTable(data As ADUDataSet)
        Try
            ' Clearing first keeps repeated calls from duplicating rows.
            data.OutputData.Clear()
            data.OutputTotals.Clear()
            If data.PullItemSim.Rows.Count > 0 Then
                For Each i As ADUDataSet.PullItemSimRow In data.PullItemSim
                    Dim dataRow As ADUDataSet.OutputDataRow = data.OutputData.NewOutputDataRow()
                    dataRow.Pull_Item = i.Pull_item
                    dataRow.Description = i.Description
                    dataRow.ADU = RoundUp(i.Adu, 2)
                    dataRow.Std_Dev = RoundUp(i.Std_dev, 2)
                    dataRow.CV = RoundUp(i.CV, 2)
                    dataRow.Popularity_Index = i.Total_data_points
                    dataRow.Cost = RoundUp(i.Unit_cost, 2)
                    dataRow.ADU_Cost = RoundUp(i.Adu * i.Unit_cost, 2)
                    dataRow.Whse = i.Whse
                    dataRow.Level_Code = RoundUp(i.Low_level, 2)
                    dataRow.Planner = i.Plan_code
                    dataRow.Product_Code = i.Product_code
                    dataRow.Source = i.P_m_t_code
                    dataRow.Type = i.Matl_type
                    dataRow.Lead_Time = i.Lead_time
                    dataRow.Days_Supply = RoundUp(i.Days_supply, 2)
                    dataRow.Qty_On_Hand = RoundUp(i.Qty_on_hand, 2)
                    dataRow.Qty_On_Order = RoundUp(i.Qty_ordered, 2)
                    dataRow.Service_Level = RoundUp(i.Service_level, 2)
                    dataRow.Safety_Stock = RoundUp(i.Safety_stock, 2)
                    dataRow.Strategic_Buffer = RoundUp(i.Strategic_buffer, 2)
                    dataRow.Trigger_Point = RoundUp(i.Trigger_point, 2)
                    dataRow.Max_Supply = RoundUp(i.Max_supply, 2)
                    dataRow.Buffer_Status = i.Buffer_status
                    dataRow.Buffer_Action_Qty = RoundUp(i.BufferActionQty, 2)
                    dataRow.On_Hand_Status = i.On_hand_status
                    dataRow.On_Hand_Action_Qty = RoundUp(i.OnHandActionQty, 2)
                    dataRow.Supply_Days = i.Supply_Days
                    dataRow.Supply_Through = i.Supply_Through.Date.ToString("MM/dd/yyyy")
                    dataRow.On_Hand_Days = i.On_Hand_Days
                    dataRow.On_Hand_Through = i.On_Hand_Through.Date.ToString("MM/dd/yyyy")
                    ' Excess amounts apply only when the on-hand status is Excess. For example, 50
                    ' on hand, maximum 34.56 and cost 2 give (50 − 34.56) × 2 = 30.88, and the
                    ' order figure adds on-order before subtracting the maximum.
                    dataRow.Excess_Inventory = RoundUp(If(i.On_hand_status.Trim.ToLowerInvariant() = "excess", (i.Qty_on_hand - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Excess_Orders = RoundUp(If(i.On_hand_status.Trim.ToLowerInvariant() = "excess", (i.Qty_on_hand + i.Qty_ordered - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.On_Hand_Dollars = RoundUp(i.Qty_on_hand * i.Unit_cost, 2)
                    dataRow.On_Order_Dollars = RoundUp(i.Qty_ordered * i.Unit_cost, 2)


                    ' Today and every row use the same default week settings of DatePart, so their
                    ' week numbers can be compared.
                    Dim currentWeekOfYear As Integer = DatePart(DateInterval.WeekOfYear, Date.Now)

                    Dim weeklyHistory As New List(Of WeeklyQuantity)
                    For Each y In data.PullItemSimHistory
                        If y.Pull_item = i.Pull_item And y.Whse = i.Whse Then
                            weeklyHistory.Add(New WeeklyQuantity() With {.Week = DatePart(DateInterval.WeekOfYear, y.PullItemDate), .Qty = y.PullItemQty})
                        End If
                    Next

                    ' Keys are weeks back from the current week. In week 20, a row from week 18
                    ' goes to key 2 (History2), and key 0 is this week.
                    Dim historyHash As New Dictionary(Of Integer, Decimal)
                    For Each y In weeklyHistory
                        Dim weekDiff As Integer = currentWeekOfYear - y.Week
                        If historyHash.ContainsKey(weekDiff) Then
                            historyHash(weekDiff) += y.Qty
                        Else
                            historyHash.Add(weekDiff, y.Qty)
                        End If
                    Next

                    ' Only keys 0 to 13 are read, so totals under any other key do not appear in
                    ' the row.
                    dataRow.History13 = RoundUp(If(historyHash.ContainsKey(13), historyHash(13), 0), 2)
                    dataRow.History12 = RoundUp(If(historyHash.ContainsKey(12), historyHash(12), 0), 2)
                    dataRow.History11 = RoundUp(If(historyHash.ContainsKey(11), historyHash(11), 0), 2)
                    dataRow.History10 = RoundUp(If(historyHash.ContainsKey(10), historyHash(10), 0), 2)
                    dataRow.History9 = RoundUp(If(historyHash.ContainsKey(9), historyHash(9), 0), 2)
                    dataRow.History8 = RoundUp(If(historyHash.ContainsKey(8), historyHash(8), 0), 2)
                    dataRow.History7 = RoundUp(If(historyHash.ContainsKey(7), historyHash(7), 0), 2)
                    dataRow.History6 = RoundUp(If(historyHash.ContainsKey(6), historyHash(6), 0), 2)
                    dataRow.History5 = RoundUp(If(historyHash.ContainsKey(5), historyHash(5), 0), 2)
                    dataRow.History4 = RoundUp(If(historyHash.ContainsKey(4), historyHash(4), 0), 2)
                    dataRow.History3 = RoundUp(If(historyHash.ContainsKey(3), historyHash(3), 0), 2)
                    dataRow.History2 = RoundUp(If(historyHash.ContainsKey(2), historyHash(2), 0), 2)
                    dataRow.History1 = RoundUp(If(historyHash.ContainsKey(1), historyHash(1), 0), 2)
                    dataRow.HistoryThisWeek = RoundUp(If(historyHash.ContainsKey(0), historyHash(0), 0), 2)

                    Dim weeklyForecast As New List(Of WeeklyQuantity)
                    For Each y In data.PullItemSimForecast
                        If y.Pull_item = i.Pull_item And y.Whse = i.Whse Then
                            weeklyForecast.Add(New WeeklyQuantity() With {.Week = DatePart(DateInterval.WeekOfYear, y.PullItemDate), .Qty = y.PullItemQty})
                        End If
                    Next

                    Dim forecastHash As New Dictionary(Of Integer, Decimal)
                    For Each y In weeklyForecast
                        ' In week 20, demand in week 21 gives 0 (Future1) and week 22 gives 1
                        ' (Future2). Current-week demand gives −1 and is clamped into Future1.
                        ' Only keys 0 to 3 are read.
                        Dim weekDiff As Integer = y.Week - currentWeekOfYear - 1
                        If weekDiff < 0 Then weekDiff = 0
                        If forecastHash.ContainsKey(weekDiff) Then
                            forecastHash(weekDiff) += y.Qty
                        Else
                            forecastHash.Add(weekDiff, y.Qty)
                        End If
                    Next

                    dataRow.Future1 = RoundUp(If(forecastHash.ContainsKey(0), forecastHash(0), 0), 2)
                    dataRow.Future2 = RoundUp(If(forecastHash.ContainsKey(1), forecastHash(1), 0), 2)
                    dataRow.Future3 = RoundUp(If(forecastHash.ContainsKey(2), forecastHash(2), 0), 2)
                    dataRow.Future4 = RoundUp(If(forecastHash.ContainsKey(3), forecastHash(3), 0), 2)


                    dataRow.Excess_Inventory_Reduction_Timeline = ""
                    ' Computed regardless of status: any on-hand above maximum supply, valued at
                    ' unit cost.
                    dataRow.Excess_Inventory_Cost = RoundUp(If(i.Qty_on_hand > i.Max_supply, (i.Qty_on_hand - i.Max_supply) * i.Unit_cost, 0), 2)
                    ' WeekN subtracts N times the average from on-hand and values whatever still
                    ' exceeds the maximum. With 50 on hand, average 2, maximum 34.56 and cost 2,
                    ' Week1 is (48 − 34.56) × 2 = 26.88, Week7 is 2.88 and Week8 is 0.
                    dataRow.Week1 = RoundUp(If((i.Qty_on_hand - (i.Adu * 1)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 1)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week2 = RoundUp(If((i.Qty_on_hand - (i.Adu * 2)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 2)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week3 = RoundUp(If((i.Qty_on_hand - (i.Adu * 3)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 3)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week4 = RoundUp(If((i.Qty_on_hand - (i.Adu * 4)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 4)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week5 = RoundUp(If((i.Qty_on_hand - (i.Adu * 5)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 5)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week6 = RoundUp(If((i.Qty_on_hand - (i.Adu * 6)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 6)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week7 = RoundUp(If((i.Qty_on_hand - (i.Adu * 7)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 7)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week8 = RoundUp(If((i.Qty_on_hand - (i.Adu * 8)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 8)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week9 = RoundUp(If((i.Qty_on_hand - (i.Adu * 9)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 9)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week10 = RoundUp(If((i.Qty_on_hand - (i.Adu * 10)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 10)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week11 = RoundUp(If((i.Qty_on_hand - (i.Adu * 11)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 11)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week12 = RoundUp(If((i.Qty_on_hand - (i.Adu * 12)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 12)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    dataRow.Week13 = RoundUp(If((i.Qty_on_hand - (i.Adu * 13)) > i.Max_supply, ((i.Qty_on_hand - (i.Adu * 13)) - i.Max_supply) * i.Unit_cost, 0), 2)
                    data.OutputData.Rows.Add(dataRow)
                Next


                Dim outputTotalRow As ADUDataSet.OutputTotalsRow = data.OutputTotals.NewOutputTotalsRow()
                ' Counts match the exact capitalised text that the status functions return.
                ' UNKNOWN rows are counted under none of them.
                outputTotalRow.BufferExcess = data.OutputData.Where(Function(r) r.Buffer_Status = "Excess").Count
                outputTotalRow.BufferCritical = data.OutputData.Where(Function(r) r.Buffer_Status = "Critical").Count
                outputTotalRow.BufferNormal = data.OutputData.Where(Function(r) r.Buffer_Status = "Normal").Count
                outputTotalRow.BufferOrder = data.OutputData.Where(Function(r) r.Buffer_Status = "Order").Count
                outputTotalRow.OnHandExcess = data.OutputData.Where(Function(r) r.On_Hand_Status = "Excess").Count
                outputTotalRow.OnHandExpedite = data.OutputData.Where(Function(r) r.On_Hand_Status = "Expedite").Count
                outputTotalRow.OnHandNormal = data.OutputData.Where(Function(r) r.On_Hand_Status = "Normal").Count

                ' Money totals add up the already rounded per-row values.
                outputTotalRow.ExcessInventory = RoundUp(data.OutputData.Sum(Function(r) r.Excess_Inventory), 2)
                outputTotalRow.ExcessOrders = RoundUp(data.OutputData.Sum(Function(r) r.Excess_Orders), 2)
                outputTotalRow.OnHandDollars = RoundUp(data.OutputData.Sum(Function(r) r.On_Hand_Dollars), 2)
                outputTotalRow.OnOrderDollars = RoundUp(data.OutputData.Sum(Function(r) r.On_Order_Dollars), 2)
                outputTotalRow.ExcessInventoryCost = RoundUp(data.OutputData.Sum(Function(r) r.Excess_Inventory_Cost), 2)
                outputTotalRow.Week1 = RoundUp(data.OutputData.Sum(Function(r) r.Week1), 2)
                outputTotalRow.Week2 = RoundUp(data.OutputData.Sum(Function(r) r.Week2), 2)
                outputTotalRow.Week3 = RoundUp(data.OutputData.Sum(Function(r) r.Week3), 2)
                outputTotalRow.Week4 = RoundUp(data.OutputData.Sum(Function(r) r.Week4), 2)
                outputTotalRow.Week5 = RoundUp(data.OutputData.Sum(Function(r) r.Week5), 2)
                outputTotalRow.Week6 = RoundUp(data.OutputData.Sum(Function(r) r.Week6), 2)
                outputTotalRow.Week7 = RoundUp(data.OutputData.Sum(Function(r) r.Week7), 2)
                outputTotalRow.Week8 = RoundUp(data.OutputData.Sum(Function(r) r.Week8), 2)
                outputTotalRow.Week9 = RoundUp(data.OutputData.Sum(Function(r) r.Week9), 2)
                outputTotalRow.Week10 = RoundUp(data.OutputData.Sum(Function(r) r.Week10), 2)
                outputTotalRow.Week11 = RoundUp(data.OutputData.Sum(Function(r) r.Week11), 2)
                outputTotalRow.Week12 = RoundUp(data.OutputData.Sum(Function(r) r.Week12), 2)
                outputTotalRow.Week13 = RoundUp(data.OutputData.Sum(Function(r) r.Week13), 2)

                data.OutputTotals.Rows.Add(outputTotalRow)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Compares on-hand plus on-order against thresholds, checking the highest first. With maximum
    ''' 34.56, trigger 14.56 and lead-time demand 8, a total of 40 is Excess, 20 is Normal, 10 is
    ''' Order and 5 is Critical.
    ''' </summary>
    Private Function CalcBufferStatus(OnHandQty As Decimal, OnOrderQty As Decimal, MaxSupply As Decimal, TriggerPoint As Decimal, ADU As Decimal, LeadTime As Decimal) As String
        Dim total As Decimal = OnHandQty + OnOrderQty
        If total > MaxSupply Then
            Return "Excess"
        ElseIf total >= TriggerPoint Then
            Return "Normal"
        ElseIf total >= ADU * LeadTime Then
            Return "Order"
        ElseIf total < ADU * LeadTime Then
            Return "Critical"
        Else
            Return "UNKNOWN"
        End If
    End Function

    Private Function CalcBufferActionQty(BufferStatus As String, OnHandQty As Decimal, OnOrderQty As Decimal, MaxSupply As Decimal, ADU As Decimal, LeadTime As Decimal, Item As String, Whse As String, OrderMin As Decimal, OrderMult As Decimal) As Decimal
        Dim diffQty As Decimal = 0

        Dim total As Decimal = OnHandQty + OnOrderQty
        ' Upper-casing makes the match independent of case. UNKNOWN, Normal and any other status
        ' give 0.
        Select Case BufferStatus.ToUpperInvariant()
            Case "EXCESS"
                ' Excess returns the surplus over maximum supply.
                diffQty = total - MaxSupply
            Case "ORDER"
                ' Order and Critical both return the shortfall up to maximum supply. For example,
                ' a total of 10 against 34.56 gives 24.56.
                diffQty = MaxSupply - total
            Case "CRITICAL"
                diffQty = MaxSupply - total
            Case Else
                diffQty = 0
        End Select
        Return diffQty
    End Function

    ''' <summary>
    ''' Uses on-hand alone. Above maximum is Excess. Below lead-time demand is Expedite, unless
    ''' something is on order and the earliest planned due date falls before the run-out date, which
    ''' gives Normal. Everything else is Normal.
    ''' </summary>
    Private Function CalcOnHandStatus(OnHandQty As Decimal, MaxSupply As Decimal, SafetyStock As Decimal, ADU As Decimal, LeadTime As Decimal, OnOrder As Decimal, Item As String) As String
        If OnHandQty > MaxSupply Then
            Return "Excess"
        ElseIf OnHandQty < ADU * LeadTime Then
            If OnOrder > 0 Then
                Dim runoutDate As DateTime = GetRunoutDate(OnHandQty, ADU)
                Dim suggestedDate As DateTime = GetDateSupplyReceipt(Item)
                ' For example, 6 on hand at 2 per day runs out about 2 days ahead. A due date of
                ' tomorrow is earlier, so the status is Normal.
                If suggestedDate < runoutDate Then
                    Return "Normal"
                Else
                    Return "Expedite"
                End If
            Else
                Return "Expedite"
            End If
        Else
            Return "Normal"
        End If
    End Function
    ''' <summary>
    ''' Days to run-out are on-hand divided by the average, rounded by CInt, minus 1, counted in
    ''' calendar days and rolled to a business day. A zero average returns now. For example, 7 at 2
    ''' per day gives CInt(3.5) = 4, so 3 days.
    ''' </summary>
    Private Function GetRunoutDate(OnHand As Decimal, ADU As Decimal) As DateTime
        If ADU = CDec(0) Then
            Return DateTime.Now
        Else
            Dim days As Integer = CInt(OnHand / ADU) - 1
            Return GetNextMcalDate(days)
        End If
    End Function

    ' Get the next business date, usually 1 day from now
    Private Function GetNextMcalDate() As DateTime
        ' The result keeps the current time of day. CreateResultsTable formats only its date part.
        Return GetNextMcalDate(1)
    End Function
    ''' <summary>
    ''' Adds calendar days to now, then steps forward a day at a time past Saturdays, Sundays and
    ''' holidays. Friday plus 1 gives Saturday, which becomes Monday. The time of day is kept,
    ''' unlike in the DateTime overload.
    ''' </summary>
    Private Function GetNextMcalDate(days As Long) As DateTime
        Dim nextDay As DateTime = DateTime.Now.AddDays(days)

        While IsHoliday(nextDay) OrElse nextDay.DayOfWeek = DayOfWeek.Saturday OrElse nextDay.DayOfWeek = DayOfWeek.Sunday
            nextDay = nextDay.AddDays(1 * 1)
        End While
        Return nextDay
    End Function
    ''' <summary>
    ''' Rolls the given date forward to a business day and drops the time. A date that is already a
    ''' business day is returned as itself.
    ''' </summary>
    Private Function GetNextMcalDate(dt As DateTime) As DateTime
        Dim nextDay As DateTime = dt
        While IsHoliday(nextDay) OrElse nextDay.DayOfWeek = DayOfWeek.Saturday OrElse nextDay.DayOfWeek = DayOfWeek.Sunday
            nextDay = nextDay.AddDays(1 * 1)
        End While
        Return nextDay.Date
    End Function

    ''' <summary>
    ''' Excess gives on-hand minus maximum. Expedite gives trigger minus on-hand, so a trigger of
    ''' 14.56 with 6 on hand gives 8.56. Any other status gives 0.
    ''' </summary>
    Private Function CalcOnHandActionQty(OnHandStatus As String, OnHandQty As Decimal, MaxSupply As Decimal, TriggerPoint As Decimal) As Decimal
        Dim diffQty As Decimal = 0
        Select Case UCase(OnHandStatus)
            Case "EXCESS"
                diffQty = OnHandQty - MaxSupply
            Case "EXPEDITE"
                diffQty = TriggerPoint - OnHandQty
            Case Else
                diffQty = 0
        End Select
        Return diffQty
    End Function
    Private Function IsWeekDay(dt As DateTime) As Boolean
        Select Case dt.DayOfWeek
            Case DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday, DayOfWeek.Friday
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Rebuilds the holiday set for the year of the date on every call, then tests only the date
    ''' part. The set holds observed New Year, the last Monday of May, observed July 4, the first
    ''' Monday of September, the fourth Thursday of November and observed December 25.
    ''' </summary>
    Private Function IsHoliday(checkDate As DateTime) As Boolean
        Dim holidays As New HashSet(Of DateTime)
        Dim year As Integer = checkDate.Year
        ' Some standard holidays
        '1 Jan, Memorial Day (monday of the end of May), 4 July, Labor Day (monday beginning of september),
        '4th thursday in november
        ' New year's day (observed Jan 1)
        Dim holiday As DateTime = AdjustForWeekendHoliday(New DateTime(year, 1, 1))
        holidays.Add(holiday)

        '  Memorial Day (last Monday of May)
        holiday = New DateTime(year, 5, 31)
        ' Walks back from May 31 to the nearest Monday.
        While holiday.DayOfWeek <> DayOfWeek.Monday
            holiday = holiday.AddDays(-1)
        End While
        holidays.Add(holiday)

        ' Independence day (July 4th observed)
        holiday = AdjustForWeekendHoliday(New DateTime(year, 7, 4))
        holidays.Add(holiday)

        '  Labour Day (first Monday in September)
        holiday = New DateTime(year, 9, 1)
        ' Walks forward from September 1 to the first Monday.
        While holiday.DayOfWeek <> DayOfWeek.Monday
            holiday = holiday.AddDays(1)
        End While
        holidays.Add(holiday)

        '  Thanksgiving (fourth Thursday of November)
        Dim thanksgivingDate As Integer = Enumerable.Range(1, 30).Where(Function(day As Integer) (New DateTime(year, 11, day)).DayOfWeek = DayOfWeek.Thursday).ElementAt(3)
        ' ElementAt(3) picks the fourth Thursday among days 1 to 30. If November 1 is a Thursday,
        ' the Thursdays are 1, 8, 15 and 22, so the holiday is the 22nd.
        holiday = New DateTime(year, 11, thanksgivingDate)
        holidays.Add(holiday)

        ' Christmas (December 25 observed)
        holiday = AdjustForWeekendHoliday(New DateTime(year, 12, 25))
        holidays.Add(holiday)


        ' New year in the next year
        holiday = AdjustForWeekendHoliday(New DateTime(year + 1, 1, 1))
        ' If it is observed on December 31, it belongs to this year.
        If holiday.Year = year Then
            holidays.Add(holiday)
        End If

        ' Holiday dates are built at midnight, so the check compares the date part of the given
        ' date.
        Return holidays.Contains(checkDate.Date)
    End Function
    ''' <summary>
    ''' A Saturday holiday moves to Friday and a Sunday holiday to Monday. A January 1 that falls on
    ''' a Saturday becomes December 31 of the prior year, which is why IsHoliday also checks next
    ''' year's New Year.
    ''' </summary>
    Private Function AdjustForWeekendHoliday(holiday As DateTime) As DateTime
        ' Adjust for weekend
        If holiday.DayOfWeek = DayOfWeek.Saturday Then
            holiday = holiday.AddDays(-1)
        ElseIf holiday.DayOfWeek = DayOfWeek.Sunday Then
            holiday = holiday.AddDays(1)
        End If
        Return holiday
    End Function
End Class

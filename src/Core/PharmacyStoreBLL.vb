Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Web.Configuration
Imports System.Web.Hosting
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' The pharmacy store's data: settings, items, stock lines and stock adjustments, in the SQLite
    ''' database that web.config names (setting StoreDatabase).
    ''' </summary>
    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' One lock shared by every instance and request, so only one thread at a time checks for
        ''' the database file and builds it when it is missing.
        ''' </summary>
        Private Shared ReadOnly _createLock As New Object

        Public Function GetInventorySettingsForHospital() As DataTable
            ' LIMIT 1 reads whichever HOSPITAL row SQLite returns first, so the table is expected
            ' to hold a single row; with none, the table comes back empty.
            Return GetTable("SELECT MH_CODE, HON_INVENTORYDECIMAL FROM HOSPITAL LIMIT 1")
        End Function

        ''' <summary>"Y": stock is adjusted by physical stock; "N": by quantity, excess or short.</summary>
        Public Function GetStockAdjustmentParams() As String
            ' Indexes Rows(0) directly, so at least one HOSPITAL row must exist; with none this
            ' call throws rather than returning a default.
            Return Convert.ToString(GetTable("SELECT HOC_STOCKADJPARAM FROM HOSPITAL LIMIT 1").Rows(0)(0))
        End Function

        Public Function GetStoreParams(ByVal storeCode As String) As DataTable
            ' Filters by a parameter, so an unknown store code gives an empty table rather than an
            ' error.
            Return GetTable("SELECT ST_CODE, STC_NAME, PSN_GRNQTYDECIMAL FROM STORE WHERE ST_CODE = @p0", storeCode)
        End Function

        ''' <summary>The store's parameters, its GRN quantity decimals among them.</summary>
        Public Function GetGRNbasedParameters(ByVal storeCode As String) As DataTable
            Return GetStoreParams(storeCode)
        End Function

        ''' <summary>Items of the store whose description holds the word, with their batch flag.</summary>
        Public Function GetStoreItems(ByVal storeCode As String, ByVal word As String) As DataTable
            ' Concatenating '%' on both sides makes the word match anywhere in the description,
            ' and an empty word matches every item of the store. SQLite's LIKE ignores ASCII case,
            ' so "tab" finds "Tab". Items without a category row drop out of the inner join.
            Return GetTable("SELECT I.IT_CODE, I.ITC_DESC, C.MCC_BATCHRQD FROM STORE_ITEM S JOIN ITEM I ON I.IT_CODE = S.IT_CODE JOIN ITEM_CATEGORY C ON C.MC_CODE = I.MC_CODE WHERE S.ST_CODE = @p0 AND I.ITC_DESC LIKE '%' || @p1 || '%' ORDER BY I.ITC_DESC", storeCode, word)
        End Function

        Public Function GetSuppliers(ByVal word As String) As DataTable
            ' Same pattern as the item search: an empty word lists every supplier, ordered by
            ' name.
            Return GetTable("SELECT SU_CODE, SUC_NAME FROM SUPPLIER WHERE SUC_NAME LIKE '%' || @p0 || '%' ORDER BY SUC_NAME", word)
        End Function

        Public Function GetTaxes(ByVal word As String) As DataTable
            ' Matches on the description only, so searching "12" finds any tax whose description
            ' contains those digits.
            Return GetTable("SELECT TX_CODE, TXC_DESC, TXN_PURPER, TXN_SALPER FROM TAX WHERE TXC_DESC LIKE '%' || @p0 || '%' ORDER BY TXC_DESC", word)
        End Function

        ''' <summary>"Y" when the item's category needs a batch, else "N".</summary>
        Public Function GetIsBatchRequired(ByVal itemCode As String) As String
            Dim dt As DataTable = GetTable("SELECT C.MCC_BATCHRQD FROM ITEM I JOIN ITEM_CATEGORY C ON C.MC_CODE = I.MC_CODE WHERE I.IT_CODE = @p0", itemCode)
            ' An item that is missing, or whose category row is missing, yields no row and so
            ' reads as "N" (no batch needed).
            Return If(dt.Rows.Count > 0, Convert.ToString(dt.Rows(0)(0)), "N")
        End Function

        ''' <summary>The item's stock lines in the store, expired ones included.</summary>
        Public Function GetBatchHistory(ByVal storeCode As String, ByVal itemCode As String) As DataTable
            ' Sorting by expiry and then by document date puts the soonest-expiring line first.
            ' QtyInBox divides the stored quantity by the pack size, for example 100 with pack 10
            ' gives 10. Lines whose tax or supplier code has no match are left out by the inner
            ' joins.
            Return GetTable("SELECT S.ITC_SLNO, S.ITC_BATCHNO, S.ITD_EXPDATE, S.ITN_QTY, S.ITN_PRATE, S.ITC_PURTYPE, S.ITN_MRP, S.ITC_MRPTYPE, S.ITN_ORIGINALMRP, S.ITN_PACK, S.ITN_STRIP, S.ITN_QTY / S.ITN_PACK AS QtyInBox, S.TX_CODE, T.TXC_DESC, T.TXN_PURPER, T.TXN_SALPER, S.SU_CODE, U.SUC_NAME, S.ITC_DOCNO, S.ITC_DOCTYPE, S.ITD_DOCDT FROM ITEM_STOCK S JOIN TAX T ON T.TX_CODE = S.TX_CODE JOIN SUPPLIER U ON U.SU_CODE = S.SU_CODE WHERE S.ST_CODE = @p0 AND S.IT_CODE = @p1 ORDER BY S.ITD_EXPDATE, S.ITD_DOCDT", storeCode, itemCode)
        End Function

        Public Function GetMinMaxRateForRateEditing(ByVal itemCode As String, ByVal storeCode As String) As DataTable
            ' Reads the rate limits from ITEM by item code alone, so every store gets the same
            ' limits.
            Return GetTable("SELECT ITN_PURMINRATE, ITN_PURMAXRATE, ITN_MRPMINRATE, ITN_MRPMAXRATE FROM ITEM WHERE IT_CODE = @p0", itemCode)
        End Function

        Public Function GetPackStripQty(ByVal itemCode As String) As DataTable
            Return GetTable("SELECT ITN_PACK, ITN_STRIP FROM ITEM WHERE IT_CODE = @p0", itemCode)
        End Function

        ''' <summary>The item's stock line of a document in the store.</summary>
        Public Function GetItemDetailsByItemCode_DocNo_DocType(ByVal itemCode As String, ByVal docNo As String, ByVal docType As String, ByVal storeCode As String) As DataTable
            ' The document number, type and store narrow the item's stock lines to the ones
            ' received on that document.
            Return GetTable("SELECT ITC_SLNO, ITC_BATCHNO, ITN_QTY FROM ITEM_STOCK WHERE IT_CODE = @p0 AND ITC_DOCNO = @p1 AND ITC_DOCTYPE = @p2 AND ST_CODE = @p3", itemCode, docNo, docType, storeCode)
        End Function

        ''' <summary>
        ''' Records the adjustment and changes the stock in one transaction: an excess of a new batch, or of
        ''' changed supplier, tax or expiry (ItcNew "N"), makes a new stock line whose document is the
        ''' adjustment; else the picked line gains the excess or loses the short. False when nothing was saved.
        ''' </summary>
        Public Function SaveStockAdjustment(ByVal dto As StoreStockAdjustmentDto, ByVal storeType As String) As Boolean
            ' A single date is taken up front, so the new stock line and the adjustment record
            ' carry the same day even if the call runs past midnight.
            Dim today As DateTime = DateTime.Today
            ' Excess ("E") adds the quantity and anything else subtracts it; for example a short
            ' of 3 gives -3, which the update below adds to the line.
            Dim signedQty As Double = If(dto.ItemType = "E", dto.Qty, -dto.Qty)
            Using con As SqliteConnection = OpenConnection(), tran As SqliteTransaction = con.BeginTransaction()
                ' The next serial is the highest existing one plus one, or 1 on an empty table. It
                ' is read inside the transaction so that the new stock line's document number and
                ' the adjustment's serial agree.
                Dim slNo As Long = CLng(NewCommand(con, tran, "SELECT IFNULL(MAX(ST_SLNO), 0) + 1 FROM STOCK_ADJUSTMENT").ExecuteScalar())
                ' A new line is made only for an excess that asks for one. A short always changes
                ' the picked line, and its record stores "O" whatever the page sent.
                Dim itcNew As String = If(dto.ItcNew = "N" And dto.ItemType = "E", "N", "O")
                Dim docNo As String = dto.ItemDocNo
                Dim docType As String = dto.ItemDocType
                ' A picked line with no document date arrives as DateTime.MinValue and is stored
                ' as NULL.
                Dim docDate As Object = If(dto.ItemDocDate = DateTime.MinValue, DBNull.Value, CObj(dto.ItemDocDate))
                Dim changed As Integer
                If itcNew = "N" Then
                    ' The new line's document is the adjustment itself: serial 8 gives document
                    ' number "8", type "A" and today's date. This is what lets a later cancel find
                    ' the line again through the adjustment record.
                    docNo = slNo.ToString(CultureInfo.InvariantCulture)
                    docType = "A"
                    docDate = today
                    ' The new line holds the plain excess quantity. Parameter @p10 is used twice,
                    ' so the original MRP starts equal to the MRP.
                    changed = NewCommand(con, tran, "INSERT INTO ITEM_STOCK (ST_CODE, IT_CODE, ITC_DOCNO, ITC_DOCTYPE, ITD_DOCDT, ITC_SLNO, ITC_BATCHNO, ITD_EXPDATE, ITN_QTY, ITN_PRATE, ITC_PURTYPE, ITN_MRP, ITC_MRPTYPE, ITN_ORIGINALMRP, ITN_PACK, ITN_STRIP, TX_CODE, SU_CODE) VALUES (@p0, @p1, @p2, 'A', @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p10, @p12, @p13, @p14, @p15)",
                        dto.StCode, dto.ItemCode, docNo, today, dto.ItemSlNo, dto.ItemBatchNo, dto.ItemExpDate, dto.Qty, dto.PurRate, dto.PurType, dto.Mrp, dto.MrpType, dto.Pack, dto.Strip, dto.TaxCode, dto.SupplierCode).ExecuteNonQuery()
                Else
                    ' Adds the signed quantity to the one line matched by store, item, document
                    ' and serial; a short of 3 on a line holding 10 leaves 7.
                    changed = NewCommand(con, tran, "UPDATE ITEM_STOCK SET ITN_QTY = ITN_QTY + @p0 WHERE ST_CODE = @p1 AND IT_CODE = @p2 AND ITC_DOCNO = @p3 AND ITC_DOCTYPE = @p4 AND ITC_SLNO = @p5",
                        signedQty, dto.StCode, dto.ItemCode, docNo, docType, dto.ItemSlNo).ExecuteNonQuery()
                End If
                ' Zero changed rows means the picked line was not found. Returning here skips the
                ' commit, so neither the stock change nor the adjustment record is kept.
                If changed = 0 Then
                    Return False
                End If
                ' The record stores the unsigned quantity together with its type, plus the line's
                ' document keys. CancelStockAdjustment later rebuilds the sign from the type and
                ' finds the stock line through these keys.
                NewCommand(con, tran, "INSERT INTO STOCK_ADJUSTMENT (ST_SLNO, ST_CODE, STD_DATE, US_CODE, MH_CODE, IT_CODE, ITC_BATCHNO, ITC_TYPE, ITN_QTY, STN_PHYSICAL_STOCK, STC_DESC, SU_CODE, TX_CODE, ITN_PRATE, ITC_PURTYPE, ITN_MRP, ITC_MRPTYPE, ITD_EXPDATE, ITN_PACK, ITN_STRIP, ITC_NEW, ITC_SLNO, ITC_DOCNO, ITC_DOCTYPE, ITD_DOCDT) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22, @p23, @p24)",
                    slNo, dto.StCode, today, dto.UserCode, dto.MhCode, dto.ItemCode, dto.ItemBatchNo, dto.ItemType, dto.Qty, dto.PhysicalStock, dto.StcDesc, dto.SupplierCode, dto.TaxCode, dto.PurRate, dto.PurType, dto.Mrp, dto.MrpType, dto.ItemExpDate, dto.Pack, dto.Strip, itcNew, dto.ItemSlNo, docNo, docType, docDate).ExecuteNonQuery()
                ' Commit only after both writes, so a failure in either one leaves the stock and
                ' the adjustment table unchanged together.
                tran.Commit()
                Return True
            End Using
        End Function

        ''' <summary>The store's adjustments from one day to another (dd/MM/yyyy), of one item or of all when itemCode is "".</summary>
        Public Function GetStockAdjustmentHistory(ByVal storeCode As String, ByVal fromDate As String, ByVal toDate As String, ByVal itemCode As String) As DataTable
            ' The day texts become year-month-day so that they compare in date order against
            ' date(STD_DATE); BETWEEN includes both ends. An empty itemCode makes "@p3 = ''" true,
            ' so every item is listed. A LEFT JOIN keeps adjustments whose user is missing. The
            ' newest serial comes first.
            Return GetTable("SELECT A.ST_SLNO, A.STD_DATE, I.ITC_DESC, C.MCC_BATCHRQD, A.ITC_BATCHNO, A.ITC_TYPE, A.ITN_QTY, A.ITN_PRATE, A.STC_DESC, U.USC_NAME, A.STC_CANCEL, CASE WHEN EXISTS (SELECT 1 FROM STOCK_ADJUSTMENT_VERIFY V WHERE V.ST_SLNO = A.ST_SLNO) THEN 'Y' ELSE 'N' END AS verified, A.IT_CODE, A.ITC_DOCNO, A.ITC_DOCTYPE FROM STOCK_ADJUSTMENT A JOIN ITEM I ON I.IT_CODE = A.IT_CODE JOIN ITEM_CATEGORY C ON C.MC_CODE = I.MC_CODE LEFT JOIN USERS U ON U.US_CODE = A.US_CODE WHERE A.ST_CODE = @p0 AND date(A.STD_DATE) BETWEEN @p1 AND @p2 AND (@p3 = '' OR A.IT_CODE = @p3) ORDER BY A.ST_SLNO DESC",
                storeCode, IsoDate(fromDate), IsoDate(toDate), itemCode)
        End Function

        Public Function GetStockAdjustmentByID(ByVal code As String, ByVal storeCode As String) As DataTable
            ' The code is matched together with the store, so an adjustment of another store is
            ' not returned. verCount is the number of verification rows for the adjustment.
            Return GetTable("SELECT A.*, I.ITC_DESC, S.SUC_NAME, T.TXC_DESC, (SELECT COUNT(*) FROM STOCK_ADJUSTMENT_VERIFY V WHERE V.ST_SLNO = A.ST_SLNO) AS verCount FROM STOCK_ADJUSTMENT A JOIN ITEM I ON I.IT_CODE = A.IT_CODE JOIN SUPPLIER S ON S.SU_CODE = A.SU_CODE JOIN TAX T ON T.TX_CODE = A.TX_CODE WHERE A.ST_SLNO = @p0 AND A.ST_CODE = @p1", code, storeCode)
        End Function

        ''' <summary>0 when the store's monthly process of that type is done for the date's month, else 1.</summary>
        Public Function CheckMonthlyProcessExists(ByVal storeCode As String, ByVal day As DateTime, ByVal processType As String) As Integer
            ' The day is reduced to its year and month, for example a day in March of year Y
            ' becomes "Y-03", and is compared against the month of MPD_MONTH, so any day of a
            ' month finds that month's process.
            Dim dt As DataTable = GetTable("SELECT COUNT(*) FROM MONTHLY_PROCESS WHERE ST_CODE = @p0 AND strftime('%Y-%m', MPD_MONTH) = @p1 AND MPC_TYPE = @p2", storeCode, day.ToString("yyyy-MM", CultureInfo.InvariantCulture), processType)
            ' The values are inverted: a count above zero (the process is done) returns 0, and
            ' none returns 1.
            Return If(CLng(dt.Rows(0)(0)) > 0, 0, 1)
        End Function

        ''' <summary>Marks the adjustment cancelled and undoes its stock change in one transaction; False when it is missing or already cancelled.</summary>
        Public Function CancelStockAdjustment(ByVal code As String, ByVal storeCode As String) As Boolean
            Using con As SqliteConnection = OpenConnection(), tran As SqliteTransaction = con.BeginTransaction()
                ' Only a live adjustment (STC_CANCEL 'N') of this store is read, so a second
                ' cancel of the same code finds nothing and returns False.
                Dim dt As DataTable = Fill(NewCommand(con, tran, "SELECT IT_CODE, ITC_TYPE, ITN_QTY, ITC_DOCNO, ITC_DOCTYPE, ITC_SLNO FROM STOCK_ADJUSTMENT WHERE ST_SLNO = @p0 AND ST_CODE = @p1 AND STC_CANCEL = 'N'", code, storeCode))
                If dt.Rows.Count = 0 Then
                    Return False
                End If
                Dim row As DataRow = dt.Rows(0)
                ' The sign is rebuilt exactly as when saving, and subtracting it reverses the
                ' change: an excess of 4 takes 4 off the line, and a short of 3 puts 3 back.
                Dim signedQty As Double = If(row("ITC_TYPE") = "E", CDbl(row("ITN_QTY")), -CDbl(row("ITN_QTY")))
                ' The line is found through the document keys stored on the adjustment. For an
                ' excess that made a new line, those keys point at that new line.
                NewCommand(con, tran, "UPDATE ITEM_STOCK SET ITN_QTY = ITN_QTY - @p0 WHERE ST_CODE = @p1 AND IT_CODE = @p2 AND ITC_DOCNO = @p3 AND ITC_DOCTYPE = @p4 AND ITC_SLNO = @p5",
                    signedQty, storeCode, row("IT_CODE"), row("ITC_DOCNO"), row("ITC_DOCTYPE"), row("ITC_SLNO")).ExecuteNonQuery()
                ' The flag is set in the same transaction as the stock reversal, so the two change
                ' together or not at all.
                NewCommand(con, tran, "UPDATE STOCK_ADJUSTMENT SET STC_CANCEL = 'Y' WHERE ST_SLNO = @p0", code).ExecuteNonQuery()
                tran.Commit()
                Return True
            End Using
        End Function

        Private Shared Function IsoDate(ByVal text As String) As String
            ' The input must be exactly two-digit day, two-digit month and four-digit year; any
            ' other text makes ParseExact throw.
            Return DateTime.ParseExact(text, "dd/MM/yyyy", CultureInfo.InvariantCulture).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        Private Function GetTable(ByVal sql As String, ParamArray values() As Object) As DataTable
            Using con As SqliteConnection = OpenConnection()
                ' The connection closes when the Using ends, but the filled DataTable stays usable
                ' because it holds its own copy of the rows.
                Return Fill(NewCommand(con, Nothing, sql, values))
            End Using
        End Function

        Private Shared Function Fill(ByVal cmd As SqliteCommand) As DataTable
            Dim dt As New DataTable
            ' The adapter runs the command on the connection it already has open, and through the
            ' command's transaction when there is one, so reads inside SaveStockAdjustment or
            ' CancelStockAdjustment see that transaction's data.
            Using adapter As New SqliteDataAdapter(cmd)
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>A command whose values are the parameters @p0, @p1 and so on, in order.</summary>
        Private Shared Function NewCommand(ByVal con As SqliteConnection, ByVal tran As SqliteTransaction, ByVal sql As String, ParamArray values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, con, tran)
            For i As Integer = 0 To values.Length - 1
                ' Values are bound by position: the i-th value becomes @pi. A Nothing value is
                ' sent as DBNull, so "col = @p0" with a missing code matches no rows.
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>Opens the database, first making it from App_Data/Schema.sql and Data.sql when its file is missing.</summary>
        Private Shared Function OpenConnection() As SqliteConnection
            Dim path As String = WebConfigurationManager.AppSettings("StoreDatabase")
            ' A "~" path is mapped to a file under the site; any other path is used as written.
            If path.StartsWith("~") Then
                path = HostingEnvironment.MapPath(path)
            End If
            SyncLock _createLock
                ' The check and the build run under the lock, so two first requests cannot both
                ' create the file.
                If Not File.Exists(path) Then
                    ' The database is built under a side name and moved into place only when
                    ' complete, so a failed build never leaves a half-made file that later calls
                    ' would take as ready.
                    Dim newPath As String = path & ".new"
                    File.Delete(newPath)
                    Using con As New SqliteConnection("Data Source=" & newPath)
                        con.Open()
                        ' Schema.sql followed by Data.sql runs as one command, so the data
                        ' statements run after the tables exist.
                        NewCommand(con, Nothing, File.ReadAllText(HostingEnvironment.MapPath("~/App_Data/Schema.sql")) & File.ReadAllText(HostingEnvironment.MapPath("~/App_Data/Data.sql"))).ExecuteNonQuery()
                    End Using
                    File.Move(newPath, path)
                End If
            End SyncLock
            ' Every call opens a new connection; the caller owns it and must dispose it.
            Dim connection As New SqliteConnection("Data Source=" & path)
            connection.Open()
            Return connection
        End Function

    End Class

End Namespace

Namespace Cylaza.Mediware.CAS.Core

    Public Class IndentBLL

        ''' <summary>
        ''' Lists the item's batches at the outlet that still hold whole or loose stock. They are
        ''' ordered by earliest expiry, with unknown expiry last, then by document number and
        ''' serial, so callers can take the oldest batches first. The inner join drops batches of
        ''' unknown items, and the LEFT JOIN keeps batches that have no supplier.
        ''' </summary>
        Public Function GetReAgentConspItemDetails(itemCode As String, outletCode As String) As DataTable
            Return Table("
                SELECT s.name AS ""SUC_NAME"", i.name AS ""ITC_DESC"", b.qty AS ""ITN_QTY"", b.loose AS ""ITN_LOOSE"",
                       b.batch_no AS ""ITC_BATCHNO"", to_char(b.expiry_date, 'DD/MM/YYYY') AS ""ITD_EXPDATE"",
                       b.item_code AS ""IT_CODE"", b.doc_no AS ""ITC_DOCNO"", b.doc_type AS ""ITC_DOCTYPE"", b.slno AS ""ITC_SLNO"",
                       b.pur_type AS ""ITC_PURTYPE"", b.p_rate AS ""ITN_PRATE"", b.strip AS ""ITN_STRIP"", b.pack AS ""ITN_PACK"",
                       b.breakable AS ""ITC_BREAKABLE"", b.break_qty AS ""ITN_BREAKQTY""
                FROM stock_batch b
                JOIN item i ON i.code = b.item_code
                LEFT JOIN supplier s ON s.code = b.supplier_code
                WHERE b.item_code = @item AND b.ou_code = @outlet AND (b.qty > 0 OR b.loose > 0)
                ORDER BY b.expiry_date NULLS LAST, b.doc_no, b.slno",
                Param("item", itemCode), Param("outlet", outletCode))
        End Function

    End Class

End Namespace

Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Holds the bleeding-entry queries and saves, each sent as parameterised SQL through the Db
    ''' helpers. The quoted aliases set the DataTable column names that callers read, so renaming an
    ''' alias changes the key a caller must use.
    ''' </summary>
    Public Class BloodBankBLL

        ''' <summary>
        ''' The donor id is parsed with Val and then CInt, so "12abc" becomes 12 and non-numeric
        ''' text becomes 0. The ho_code filter makes a donor registered under another hospital come
        ''' back as an empty table, and both dates are returned as DD/MM/YYYY text rather than as
        ''' dates.
        ''' </summary>
        Public Function GetDonorDetailsWithID(donorId As String, hoCode As String) As DataTable
            Return Table("
                SELECT id::text AS ""DonorCode"", donor_type AS ""DONORTYPE"", name AS ""Donor"", sex AS ""DNC_SEX"",
                       to_char(reg_date, 'DD/MM/YYYY') AS ""RegDate"", to_char(dob, 'DD/MM/YYYY') AS ""DOB"",
                       blood_group AS ""DNC_GROUP""
                FROM donor WHERE id = @donor AND ho_code = @ho",
                Param("donor", CInt(Val(donorId))), Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' An empty string switches its filter off, so ("", "") lists every group by name. Nothing
        ''' becomes NULL through Param, which makes both the `= ''` test and the equality unknown,
        ''' so Nothing returns no rows rather than all of them.
        ''' </summary>
        Public Function GetBloodGroups(code As String, name As String) As DataTable
            Return Table("
                SELECT code AS ""BG_Code"", name AS ""BG_Name"" FROM blood_group
                WHERE (@code = '' OR code = @code) AND (@name = '' OR name = @name)
                ORDER BY name",
                Param("code", code), Param("name", name))
        End Function

        ''' <summary>
        ''' Gives at most one row, for this screening within the hospital. Unlike the donor dates,
        ''' screening_date comes back as a raw value.
        ''' </summary>
        Public Function GetScreenedDetailsWithID(screeningCode As Integer, hoCode As String) As DataTable
            Return Table("
                SELECT max_blood_drawn AS ""BST_MAXBLOODDRAWN"", screening_date AS ""BST_SCREENINGDATE"",
                       approved_doctor AS ""BST_ApprovedDoctor"", weight AS ""BST_WEIGHTONTEST""
                FROM screening WHERE id = @screening AND ho_code = @ho",
                Param("screening", screeningCode), Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' Lists the hospital's doctors sorted by name, ready to fill a list.
        ''' </summary>
        Public Function GetBloodBankDoctors(hoCode As String) As DataTable
            Return Table("SELECT code AS ""DO_CODE"", name AS ""DOC_NAME"" FROM doctor WHERE ho_code = @ho ORDER BY name",
                         Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' Returns every bleeding of the hospital, newest first. The LEFT JOINs keep a bleeding
        ''' whose technician, rack, type or bag type code is NULL or unmatched, giving a NULL name
        ''' for it. bleeded_date is sent both as 12-hour text and as a raw value for sorting. The
        ''' durations are padded to two digits, so 5 becomes "05".
        ''' </summary>
        Public Function GetBleededDonorsDetails(useFilters As Boolean, filter1 As String, filter2 As String, filter3 As String,
                                                filter4 As String, filter5 As String, filter6 As String, filter7 As String,
                                                filter8 As String, filter9 As String, hoCode As String) As DataTable
            Return Table("
                SELECT b.id::text AS ""BleedingRefernceCode"", b.bag_no AS ""WholeBloodBagNo"",
                       to_char(b.bleeded_date, 'DD/MM/YYYY HH12:MI:SS AM') AS ""BleededDate"", b.bleeded_date AS ""BBBD_BLEEDEDDATE"",
                       lt.name AS ""LabTechnician"", b.bleeded_by AS ""LabTechCode"", r.name AS ""Rack"", b.rack_code AS ""RackCode"",
                       t.name AS ""TypeName"", b.type_code AS ""TypeCode"", bt.name AS ""BagName"", b.bag_type_code AS ""BagCode"",
                       b.segment_no AS ""BBBD_SEGMENTNO"", b.lot_no AS ""BBBD_LOTNO"", b.cpda AS ""BBBC_CPDA"",
                       lpad(b.duration_min::text, 2, '0') AS ""BBBN_BLEEDINGMIN"", lpad(b.duration_sec::text, 2, '0') AS ""BBBN_BLEEDINGSEC""
                FROM bleeding b
                LEFT JOIN lab_technician lt ON lt.code = b.bleeded_by
                LEFT JOIN rack r ON r.code = b.rack_code
                LEFT JOIN bleeding_type t ON t.code = b.type_code
                LEFT JOIN bag_type bt ON bt.code = b.bag_type_code
                WHERE b.ho_code = @ho
                ORDER BY b.bleeded_date DESC",
                Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' When several types are flagged default, the lowest code wins. When none is flagged, the
        ''' table is empty.
        ''' </summary>
        Public Function GetDefaultBleedingType(hoCode As String) As DataTable
            Return Table("
                SELECT name AS ""BTV_TYPENAME"", code AS ""BTC_TYPECODE"" FROM bleeding_type
                WHERE is_default AND ho_code = @ho ORDER BY code LIMIT 1",
                Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' Finds the technician linked to the user code, taking the lowest code if several match.
        ''' It returns an empty table when the user has no technician row.
        ''' </summary>
        Public Function GetDefaultLabTechnician(userCode As String) As DataTable
            Return Table("SELECT name AS ""LTC_DESC"", code AS ""LT_CODE"" FROM lab_technician WHERE user_code = @user ORDER BY code LIMIT 1",
                         Param("user", userCode))
        End Function

        ''' <summary>
        ''' The query reads setting with no WHERE, so ExecuteScalar takes the first row's value. An
        ''' empty table or a NULL both become "" through Convert.ToString.
        ''' </summary>
        Public Function DefaultBagGenType() As String
            Return Convert.ToString(Scalar("SELECT bag_no_mode FROM setting"))
        End Function

        ''' <summary>
        ''' Takes the highest all-digit bag_no and adds 1. Non-numeric bag numbers are ignored, and
        ''' the 1–18 digit regex keeps the bigint cast in range. Bags "00000049" and "00000050" give
        ''' "51", without leading zeros, and a hospital with no bags gives "1".
        ''' </summary>
        Public Function GetNextWholeBloodBagNo(hoCode As String) As String
            Return Convert.ToString(Scalar("
                SELECT COALESCE(MAX(bag_no::bigint), 0) + 1 FROM bleeding
                WHERE ho_code = @ho AND bag_no ~ '^[0-9]{1,18}$'",
                Param("ho", hoCode)))
        End Function

        ''' <summary>
        ''' Adds wb_shelf_life_days to the date part of this screening's latest bleeding, or to
        ''' today when it has none, and renders the result as DD/MM/YYYY. With a 35-day shelf life,
        ''' a bag bled today expires 35 days from today.
        ''' </summary>
        Public Function getExpairyDateForBag(screeningCode As Integer) As String
            Return Convert.ToString(Scalar("
                SELECT to_char(COALESCE((SELECT MAX(bleeded_date) FROM bleeding WHERE screening_id = @screening)::date, current_date)
                               + wb_shelf_life_days, 'DD/MM/YYYY')
                FROM setting",
                Param("screening", screeningCode)))
        End Function

        ''' <summary>
        ''' Returns "Y" when another bleeding of the hospital has the same segment number after
        ''' trimming and upper-casing, so "seg001" matches "SEG001". The row whose id equals
        ''' bleedingCode is skipped, so an edited bleeding keeps its own number, while a new entry
        ''' passes 0. An empty or Nothing segment always answers "N".
        ''' </summary>
        Public Function ConfirmWhetherSegementNumExists(segNo As String, hoCode As String, bleedingCode As String) As String
            Return Convert.ToString(Scalar("
                SELECT CASE WHEN EXISTS (
                    SELECT 1 FROM bleeding
                    WHERE @seg <> '' AND upper(trim(segment_no)) = upper(trim(@seg)) AND ho_code = @ho AND id <> @bleeding)
                THEN 'Y' ELSE 'N' END",
                Param("seg", segNo), Param("ho", hoCode), Param("bleeding", CInt(Val(bleedingCode)))))
        End Function

        ''' <summary>
        ''' Matches bag_no exactly, with case and spaces counting, unlike the segment check, and
        ''' answers "Y" or "N" for the hospital.
        ''' </summary>
        Public Function ConfirmWhetherBagNumExists(bagNo As String, bagKind As String, hoCode As String) As String
            Return Convert.ToString(Scalar("
                SELECT CASE WHEN EXISTS (SELECT 1 FROM bleeding WHERE bag_no = @bag AND ho_code = @ho) THEN 'Y' ELSE 'N' END",
                Param("bag", bagNo), Param("ho", hoCode)))
        End Function

        ''' <summary>
        ''' Lists the donor's screenings newest first. For screenings on the same date, the id DESC
        ''' tie-break puts the most recently created one first.
        ''' </summary>
        Public Function DonorScreenedHistory(donorId As String, hoCode As String) As DataTable
            Return Table("
                SELECT id AS ""BST_SCREENINGCODE"", screening_date AS ""BST_SCREENINGDATE"", max_blood_drawn AS ""BST_MAXBLOODDRAWN"",
                       approved_doctor AS ""BST_ApprovedDoctor"", weight AS ""BST_WEIGHTONTEST"", rejected AS ""BST_REJECTED""
                FROM screening WHERE donor_id = @donor AND ho_code = @ho
                ORDER BY screening_date DESC, id DESC",
                Param("donor", CInt(Val(donorId))), Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' An aggregate with no GROUP BY, so it always yields one row. A donor never bled gets
        ''' Bleeded 0, BTN_BLEEDGAP 0 and a NULL LastBleeded. The gap is taken from the bleeding
        ''' type of the latest bleeding, and COALESCE turns a missing type or gap into 0.
        ''' </summary>
        Public Function DonorBleededHistory(donorId As String, hoCode As String) As DataTable
            Return Table("
                SELECT COUNT(*) AS ""Bleeded"",
                       COALESCE((SELECT t.bleed_gap_days FROM bleeding l LEFT JOIN bleeding_type t ON t.code = l.type_code
                                 WHERE l.donor_id = @donor AND l.ho_code = @ho
                                 ORDER BY l.bleeded_date DESC LIMIT 1), 0) AS ""BTN_BLEEDGAP"",
                       MAX(b.bleeded_date) AS ""LastBleeded""
                FROM bleeding b WHERE b.donor_id = @donor AND b.ho_code = @ho",
                Param("donor", CInt(Val(donorId))), Param("ho", hoCode))
        End Function

        ''' <summary>
        ''' Saves one bleeding inside a single transaction. An editCode above 0 updates that row
        ''' only and leaves consumption and stock alone. Otherwise it inserts the bleeding, then a
        ''' consumption header pointing at the new id, then one line per reagent, lowering its stock
        ''' batch each time. Any step that finds no row returns False before Commit, so nothing from
        ''' the call is kept.
        ''' </summary>
        Public Function InsertBleedingInfo(info As BloodBankBleedingInfoDto, editCode As Integer,
                                           consumption As ReagentConsumptionDto, hoCode As String) As Boolean
            Try
                ' Disposing an uncommitted transaction rolls it back, so every early Return False
                ' undoes the statements already run.
                Using conn = Connect(), tx = conn.BeginTransaction()
                    ' These parameters serve both branches. In the SQL, NULLIF stores an empty
                    ' code as NULL instead of "", so the joins in GetBleededDonorsDetails see no
                    ' value rather than an unmatched one.
                    Dim values As New List(Of NpgsqlParameter) From {
                        Param("date", info.BleededDate), Param("by", info.BleededBy), Param("user", info.User),
                        Param("rack", info.Rack), Param("type", info.BleedingType), Param("bagtype", info.BagType),
                        Param("min", info.DurationMin), Param("sec", info.DurationSec), Param("seg", info.SegmentNo),
                        Param("lot", info.Lotno), Param("cpda", info.CPDA), Param("volume", info.VolumeCollected),
                        Param("ho", hoCode)}
                    If editCode > 0 Then
                        values.Add(Param("bleeding", editCode))
                        ' RETURNING id makes Execute give Nothing when no bleeding has this id in
                        ' this hospital, and that is turned into failure.
                        If Execute(tx, "
                            UPDATE bleeding SET bleeded_date = @date, bleeded_by = NULLIF(@by, ''), user_code = @user,
                                   rack_code = NULLIF(@rack, ''), type_code = NULLIF(@type, ''), bag_type_code = NULLIF(@bagtype, ''),
                                   duration_min = @min, duration_sec = @sec, segment_no = @seg, lot_no = @lot, cpda = @cpda,
                                   volume = @volume
                            WHERE id = @bleeding AND ho_code = @ho RETURNING id", values.ToArray()) Is Nothing Then
                            Return False
                        End If
                    Else
                        ' Only an insert sets the screening, donor and bag. The Val parsing turns
                        ' non-numeric ids into 0.
                        values.Add(Param("screening", CInt(Val(info.ScreeningCode))))
                        values.Add(Param("donor", CInt(Val(info.DonorID))))
                        values.Add(Param("bag", info.BloodBagNo))
                        ' The new id returned here links the consumption header to this bleeding.
                        Dim bleedingId = Execute(tx, "
                            INSERT INTO bleeding (screening_id, donor_id, bag_no, bleeded_date, bleeded_by, user_code, rack_code,
                                                  type_code, bag_type_code, duration_min, duration_sec, segment_no, lot_no, cpda,
                                                  volume, ho_code)
                            VALUES (@screening, @donor, @bag, @date, NULLIF(@by, ''), @user, NULLIF(@rack, ''),
                                    NULLIF(@type, ''), NULLIF(@bagtype, ''), @min, @sec, @seg, @lot, @cpda, @volume, @ho)
                            RETURNING id", values.ToArray())
                        ' The header's hospital, outlet, user and date come from the consumption
                        ' object, not from hoCode.
                        Dim consumptionId = Execute(tx, "
                            INSERT INTO reagent_consumption (ho_code, ou_code, user_code, consumption_date, total_amount, bleeding_id)
                            VALUES (@ho, @outlet, @user, @date, @total, @bleeding) RETURNING id",
                            Param("ho", consumption.ReAgConspHoCode), Param("outlet", consumption.ReAgConspOuCode),
                            Param("user", consumption.ReAgConspUsCode), Param("date", consumption.ReAgConspMHHospDate),
                            Param("total", consumption.ReAgConspTotAmount), Param("bleeding", bleedingId))
                        ' An empty item list still saves the header with no lines. An empty expiry
                        ' text is stored as NULL, and any other text is read as DD/MM/YYYY.
                        For Each item In consumption.ReAgConspItem
                            Execute(tx, "
                                INSERT INTO reagent_consumption_item (consumption_id, item_code, doc_no, doc_type, slno, batch_no,
                                    expiry_date, pur_type, p_rate, strip, pack, breakable, break_qty, qty, loose, amount)
                                VALUES (@consumption, @item, @docno, @doctype, @slno, @batch,
                                    to_date(NULLIF(@expiry, ''), 'DD/MM/YYYY'), @purtype, @rate, @strip, @pack, @breakable,
                                    @brkqty, @qty, @loose, @amount)",
                                Param("consumption", consumptionId), Param("item", item.ReAgConspItCode),
                                Param("docno", item.ReAgConspDocNo), Param("doctype", item.ReAgConspDocType),
                                Param("slno", CInt(Val(item.ReAgConspItcSlno))), Param("batch", item.ReAgConspBatch),
                                Param("expiry", item.ReAgConspExpiry), Param("purtype", item.ReAgConspPurType),
                                Param("rate", item.ReAgConspPRate), Param("strip", item.ReAgConspStrip),
                                Param("pack", item.ReAgConspPack), Param("breakable", item.ReAgConspBreakable),
                                Param("brkqty", item.ReAgConspBrkQty), Param("qty", item.ReAgConspQty),
                                Param("loose", item.ReAgConspLoose), Param("amount", item.ReAgConspAmount))
                            ' The batch is found by item, document number, document type, serial
                            ' and outlet. Its qty and loose both drop by the consumed amounts. A
                            ' batch that can't be found makes the whole save fail, bleeding
                            ' included.
                            If Execute(tx, "
                                UPDATE stock_batch SET qty = qty - @qty, loose = loose - @loose
                                WHERE item_code = @item AND doc_no = @docno AND doc_type = @doctype AND slno = @slno AND ou_code = @outlet
                                RETURNING slno",
                                Param("qty", item.ReAgConspQty), Param("loose", item.ReAgConspLoose),
                                Param("item", item.ReAgConspItCode), Param("docno", item.ReAgConspDocNo),
                                Param("doctype", item.ReAgConspDocType), Param("slno", CInt(Val(item.ReAgConspItcSlno))),
                                Param("outlet", consumption.ReAgConspOuCode)) Is Nothing Then
                                Return False
                            End If
                        Next
                    End If
                    ' The commit is reached only after every statement has found its row.
                    tx.Commit()
                End Using
                Return True
            Catch ex As Exception
                ' The message and exception go to the log, and the caller only learns of the
                ' failure through the False result.
                Call New GenFunction().AddToLogFile("InsertBleedingInfo: " & ex.Message, ex, "", "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Marks the screening rejected with the reason, the user and the local time, and with an
        ''' editCode above 0 marks that bleeding too. Both updates share one transaction, so a
        ''' bleeding that isn't found also undoes the screening's rejection.
        ''' </summary>
        Public Function RejectBleedingInfo(info As BloodBankBleedingInfoDto, editCode As Integer, hoCode As String) As Boolean
            Try
                Using conn = Connect(), tx = conn.BeginTransaction()
                    If Execute(tx, "
                        UPDATE screening SET rejected = 'Y', reject_reason = @reason, reject_user = @user, reject_time = localtimestamp
                        WHERE id = @screening AND ho_code = @ho RETURNING id",
                        Param("reason", info.RejectReason), Param("user", info.RejectUser),
                        Param("screening", CInt(Val(info.ScreeningCode))), Param("ho", hoCode)) Is Nothing Then
                        Return False
                    End If
                    ' AndAlso skips the bleeding update entirely when editCode is 0 or less.
                    If editCode > 0 AndAlso Execute(tx, "
                        UPDATE bleeding SET rejected = 'Y', reject_reason = @reason, reject_user = @user, reject_time = localtimestamp
                        WHERE id = @bleeding AND ho_code = @ho RETURNING id",
                        Param("reason", info.RejectReason), Param("user", info.RejectUser),
                        Param("bleeding", editCode), Param("ho", hoCode)) Is Nothing Then
                        Return False
                    End If
                    tx.Commit()
                End Using
                Return True
            Catch ex As Exception
                Call New GenFunction().AddToLogFile("RejectBleedingInfo: " & ex.Message, ex, "", "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lists the reagents a bag type consumes, with their total quantity, by item name. The
        ''' inner join drops rows whose item is missing, and a bag type with no rows gives an empty
        ''' table.
        ''' </summary>
        Public Function GetConspData(bagTypeCode As String) As DataTable
            Return Table("
                SELECT c.item_code AS ""IT_CODE"", i.name AS ""ITC_DESC"", c.total_consume_qty AS ""Bcn_Totconsumeqty""
                FROM bag_type_consumption c JOIN item i ON i.code = c.item_code
                WHERE c.bag_type_code = @bagtype ORDER BY i.name",
                Param("bagtype", bagTypeCode))
        End Function

        Public Function GetCodeList(kind As String, prefix As String, hoCode As String) As DataTable
            Dim source As String
            Select Case kind
                Case "BleededBy"
                    source = "SELECT code AS ""CODE"", name AS ""NAME"" FROM lab_technician"
                Case "Rack"
                    source = "SELECT code AS ""CODE"", name AS ""NAME"" FROM rack"
                Case "BleedingType"
                    source = "SELECT code AS ""CODE"", name AS ""NAME"" FROM bleeding_type WHERE ho_code = @ho"
                Case "BagType"
                    source = "SELECT code AS ""CODE"", name AS ""NAME"" FROM bag_type"
                Case Else
                    Return New DataTable
            End Select
            ' starts_with on the lower-cased names makes the match a case-insensitive prefix, so
            ' "sin" finds "Single Bag 350 ml". A Nothing prefix becomes "", which matches every
            ' row.
            Return Table("SELECT * FROM (" & source & ") m WHERE starts_with(lower(""NAME""), lower(@prefix)) ORDER BY ""NAME""",
                         Param("prefix", If(prefix, "")), Param("ho", hoCode))
        End Function

    End Class

End Namespace

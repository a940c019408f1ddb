Imports System.Globalization
Imports System.Text.Json
Imports Xunit

''' <summary>Mark As Bleeded, the consumption step, the stock batches, save, reject and the pickers.</summary>
Public Class BleedingTests
    ''' <summary>
    ''' Holds form values that pass every check. Each test changes only the fields under test
    ''' through Entry, and the keys are the page's control ids.
    ''' </summary>
    Private Shared ReadOnly ValidEntry As New Dictionary(Of String, String) From {
        {"txtMaxDrown", "350"}, {"txtBagNo", "00000050"}, {"txtBleedingBy", "Anil Kumar"}, {"hidBleededBy", "LT1"},
        {"txtBagType", "Single Bag 350 ml"}, {"hdnBagType", "BG1"}, {"ddlMin", "05"}, {"ddlSec", "00"},
        {"txtRack", "Rack A1"}, {"hidRack", "R1"}, {"txtSegno", "SEG-NEW"}}

    ''' <summary>
    ''' Copies ValidEntry, then reads changes as name and value pairs. Entry("txtBagNo", "") blanks
    ''' only the bag number, while an odd count makes changes(i + 1) throw.
    ''' </summary>
    Private Shared Function Entry(ParamArray changes As String()) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(ValidEntry)
        For i = 0 To changes.Length - 1 Step 2
            result(changes(i)) = changes(i + 1)
        Next
        Return result
    End Function

    <Fact>
    Public Sub MarkAsBleededChecksTheEntryThenAsksForTheConsumption()
        Dim site As New Site()
        site.Open()
        Assert.Contains("ShowError('Warning','Volume collected should be entered')", site.PostBack("btnRegistration", Entry("txtMaxDrown", "")))
        Assert.Contains("ShowError('Warning','Bag number cannot be blank')", site.PostBack("btnRegistration", Entry("txtBagNo", "")))
        Assert.Contains("ShowError('Warning','Bleeded by cannot be blank')", site.PostBack("btnRegistration", Entry("txtBleedingBy", "")))
        Assert.Contains("ShowError('Warning','Bag type cannot be blank')", site.PostBack("btnRegistration", Entry("txtBagType", "")))
        Assert.Contains("ShowError('Warning','Select duration')", site.PostBack("btnRegistration", Entry("ddlMin", "00")))
        Assert.Contains("ShowError('Warning','Freezer rack cannot be blank')", site.PostBack("btnRegistration", Entry("txtRack", "")))
        Assert.Contains("ShowError('Warning','Entered Segment Number Already Exists')", site.PostBack("btnRegistration", Entry("txtSegno", "seg001")))
        Assert.Contains("$('#btGetConsumption').click();", site.PostBack("btnRegistration", Entry()))
    End Sub

    <Fact>
    Public Sub RackMayStayBlankWhenItIsNotMandatory()
        ' Removing this row makes the rack optional. Finally puts it back even when the assert
        ' fails, so other tests still see the rack as mandatory.
        Site.Scalar("DELETE FROM mandatory_field WHERE field = 'BB_Rack'")
        Try
            Dim site As New Site()
            site.Open()
            Assert.Contains("$('#btGetConsumption').click();", site.PostBack("btnRegistration", Entry("txtRack", "", "hidRack", "")))
        Finally
            Site.Scalar("INSERT INTO mandatory_field VALUES ('BB', 'ENTERBLEEDINGDETAILS', 'BB_Rack')")
        End Try
    End Sub

    <Fact>
    Public Sub EditedBleedingKeepsItsOwnSegmentNumber()
        Dim site As New Site()
        site.Open("DonorID=2&ScreeningCode=2&EditVal=1")
        Dim answer = site.PostBack("btnRegistration", New Dictionary(Of String, String) From {{"txtMaxDrown", "450"}})
        Assert.DoesNotContain("Segment Number Already Exists", answer)
        Assert.Contains("$('#btGetConsumption').click();", answer)
    End Sub

    <Fact>
    Public Sub GetConsumptionListsTheBagTypesReagents()
        Dim site As New Site()
        site.Open()
        Dim answer = site.PostBack("btGetConsumption", Entry())
        Assert.Contains("SetDialog();", answer)
        Assert.Contains("<td>Anti-A Reagent</td>", site.Html)
        Assert.Contains("<td>Anti-B Reagent</td>", site.Html)
        Assert.Contains("id='hdnItCode' value='IT003'", site.Html)
        answer = site.PostBack("btGetConsumption", Entry("txtBagType", "Double Bag 450 ml", "hdnBagType", "BG2"))
        Assert.Contains("ShowError('Warning','No consumption data found');", answer)
        Assert.DoesNotContain("SetDialog();", answer)
    End Sub

    <Fact>
    Public Sub ItemDetailsTakeTheOldestBatchesFirst()
        Dim site As New Site()
        Dim rows = site.PageMethod("getItemDetails", New With {.Code = "IT002", .Qty = "3", .OuCode = "OU1"}).GetString()
        Assert.Matches("B201[\s\S]*id='hdnConspQty' runat='server' value='2.0'[\s\S]*B202[\s\S]*id='hdnConspQty' runat='server' value='1'", rows)
        Assert.Equal("NoData", site.PageMethod("getItemDetails", New With {.Code = "IT004", .Qty = "1", .OuCode = "OU1"}).GetString())
        ' Loose counts follow the point (1.10 is one whole and ten loose), and what is left to take is counted exactly.
        Site.Scalar("INSERT INTO stock_batch (item_code, doc_no, doc_type, slno, ou_code, expiry_date, qty, loose, pur_type, breakable, break_qty) VALUES " &
                    "('IT004', 'GRN7001', 'GRN', 1, 'OU7', '2027-01-31', 0, 1, 'N', 'Y', 20), ('IT004', 'GRN7002', 'GRN', 1, 'OU7', '2027-02-28', 0, 3, 'N', 'Y', 20), " &
                    "('IT004', 'GRN7003', 'GRN', 1, 'OU7', '2027-03-31', 1, 10, 'N', 'Y', 20) ON CONFLICT DO NOTHING")
        ' The three OU7 batches are offered in expiry order. ON CONFLICT DO NOTHING leaves any
        ' conflicting row as it was when the insert runs again.
        rows = site.PageMethod("getItemDetails", New With {.Code = "IT004", .Qty = "1.5", .OuCode = "OU7"}).GetString()
        Assert.Matches("id='hdnConspQty' runat='server' value='0.1'[\s\S]*id='hdnConspQty' runat='server' value='0.3'[\s\S]*id='hdnConspQty' runat='server' value='1.10'", rows)
        ' Without a signed-in session, the page method answers null instead of rows.
        Dim stranger As New Site(signIn:=False)
        Assert.Equal(JsonValueKind.Null, stranger.PageMethod("getItemDetails", New With {.Code = "IT002", .Qty = "3", .OuCode = "OU1"}).ValueKind)
    End Sub

    ''' <summary>
    ''' Builds the InsertEntry payload, with one dictionary per batch that repeats the same bleeding
    ''' fields. Positions 0 to 11 of each batch array fill ItCode, DocNo, ItcSlno, Batch, Expiry,
    ''' PurType, PRate, Strip, Pack, Break, BrkQty and Qty. The segment is "SEG-" plus the bag
    ''' number, so each bag gets its own segment.
    ''' </summary>
    Private Shared Function Consumed(donor As String, screening As String, bagNo As String, ParamArray batches As String()()) As Object
        Dim data As New List(Of Dictionary(Of String, String))
        For Each batch In batches
            data.Add(New Dictionary(Of String, String) From {
                {"DonorID", donor}, {"BleedingDate", Date.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)},
                {"Editval", "0"}, {"BagNo", bagNo}, {"Min", "05"}, {"Sec", "30"}, {"ScreeningCode", screening},
                {"BleededBy", "LT1"}, {"Rack", "R1"}, {"BleedingType", "TY1"}, {"BagType", "BG1"}, {"Segno", "SEG-" & bagNo},
                {"Lotno", "LOT-9"}, {"Cpda", "CPDA-9"}, {"VolumeCollected", "350"}, {"OuCode", "OU1"},
                {"ItCode", batch(0)}, {"DocNo", batch(1)}, {"DocType", "GRN"}, {"ItcSlno", batch(2)}, {"Batch", batch(3)},
                {"Expiry", batch(4)}, {"PurType", batch(5)}, {"PRate", batch(6)}, {"Strip", batch(7)}, {"Pack", batch(8)},
                {"Break", batch(9)}, {"BrkQty", batch(10)}, {"Qty", batch(11)}})
        Next
        Return New With {.Data = data}
    End Function

    ' The second batches of each reagent, so that the first batches stay as ItemDetailsTakeTheOldestBatchesFirst expects them.
    Private Shared ReadOnly AntiA As String() = {"IT001", "GRN0002", "1", "A102", "30/09/2028", "N", "12.00", "1", "1", "N", "0", "1"}
    Private Shared ReadOnly AntiB As String() = {"IT002", "GRN0002", "2", "B202", "31/10/2028", "B", "660.00", "6", "10", "N", "0", "2"}
    ''' <summary>
    ''' Qty "1.2" is saved as one whole and two loose, as the IT003 line in the save test shows.
    ''' </summary>
    Private Shared ReadOnly CopperSulphate As String() = {"IT003", "GRN0002", "3", "C302", "31/12/2028", "S", "55.00", "10", "1", "Y", "5", "1.2"}

    Private Shared Function Stock(item As String) As String
        ' Renders the GRN0002 batch as "qty.loose", so 9 whole and 0 loose reads "9.0".
        Return CStr(Site.Scalar("SELECT qty || '.' || loose FROM stock_batch WHERE item_code = $1 AND doc_no = 'GRN0002'", item))
    End Function

    <Fact>
    Public Sub InsertEntrySavesTheBleedingWithItsConsumptionAndLowersTheStock()
        Dim site As New Site()
        ' A fresh bag number keeps a rerun from failing with "Entered bag number already exists".
        Dim bagNo = Site.NextBagNo()
        Dim answer = site.PageMethod("InsertEntry", Consumed("1", "1", bagNo, AntiA, AntiB, CopperSulphate))
        Assert.Equal("Success", answer.GetProperty("success").GetString())
        Dim bleeding = CInt(Site.Scalar("SELECT id FROM bleeding WHERE bag_no = $1 AND donor_id = 1 AND screening_id = 1 AND bleeded_by = 'LT1' AND duration_min = 5 AND duration_sec = 30", bagNo))
        Assert.Equal(41.7D, CDec(Site.Scalar("SELECT total_amount FROM reagent_consumption WHERE bleeding_id = $1", bleeding)))
        Assert.Equal("IT001 1 0 12.00|IT002 2 0 22.00|IT003 1 2 7.70", CStr(Site.Scalar(
            "SELECT string_agg(item_code || ' ' || qty || ' ' || loose || ' ' || round(amount, 2), '|' ORDER BY item_code)
             FROM reagent_consumption_item i JOIN reagent_consumption c ON c.id = i.consumption_id WHERE c.bleeding_id = $1", bleeding)))
        Assert.Equal("9.0", Stock("IT001"))
        Assert.Equal("8.0", Stock("IT002"))
        Assert.Equal("19.2", Stock("IT003"))
    End Sub

    <Fact>
    Public Sub InsertEntryRefusesAnExistingBagAnEarlyBleedingAndAMalformedDate()
        Dim site As New Site()
        Dim stockBefore = Stock("IT001")
        Dim answer = site.PageMethod("InsertEntry", Consumed("3", "3", "00000001", AntiA))
        Assert.Equal("Failure", answer.GetProperty("success").GetString())
        Assert.Equal("Entered bag number already exists", answer.GetProperty("msg").GetString())
        answer = site.PageMethod("InsertEntry", Consumed("2", "2", "00000090", AntiA))
        Assert.Equal("Cannot proceed since donor doesn't meet the bleeding interval after last blood donate", answer.GetProperty("msg").GetString())
        Dim malformed = Consumed("3", "3", "00000091", AntiA)
        malformed.Data(0)("BleedingDate") = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        answer = site.PageMethod("InsertEntry", malformed)
        Assert.Equal("Failure", answer.GetProperty("success").GetString())
        Assert.Equal("Invalid Bleeding Date", answer.GetProperty("msg").GetString())
        Assert.Equal(0L, CLng(Site.Scalar("SELECT count(*) FROM bleeding WHERE bag_no IN ('00000090', '00000091')")))
        Assert.Equal(stockBefore, Stock("IT001"))
    End Sub

    <Fact>
    Public Sub InsertEntryWithAnEditCodeUpdatesTheBleedingOnly()
        Dim site As New Site()
        Dim edit = Consumed("2", "2", "00000001", AntiA)
        edit.Data(0)("Editval") = "1"
        ' Sends the bleeding's own date back in the same DD/MM/YYYY HH12:MI:SS AM text that
        ' GetBleededDonorsDetails produces.
        edit.Data(0)("BleedingDate") = CStr(Site.Scalar("SELECT to_char(bleeded_date, 'DD/MM/YYYY HH12:MI:SS AM') FROM bleeding WHERE id = 1"))
        edit.Data(0)("BleededBy") = "LT2"
        edit.Data(0)("Segno") = "SEG001"
        edit.Data(0)("Lotno") = "LOT-A1"
        edit.Data(0)("Cpda") = "CPDA-1"
        edit.Data(0)("VolumeCollected") = "430"
        Assert.Equal("Success", site.PageMethod("InsertEntry", edit).GetProperty("success").GetString())
        Assert.Equal(430, CInt(Site.Scalar("SELECT volume FROM bleeding WHERE id = 1")))
        Assert.Equal(1L, CLng(Site.Scalar("SELECT count(*) FROM bleeding WHERE bag_no = '00000001'")))
        Assert.Equal(0L, CLng(Site.Scalar("SELECT count(*) FROM reagent_consumption WHERE bleeding_id = 1")))
    End Sub

    <Fact>
    Public Sub RejectNeedsAReasonThenMarksTheScreening()
        Dim site As New Site()
        site.Open("DonorID=3&ScreeningCode=3")
        Assert.Contains("ShowError('Warning','Please enter reject reason')", site.PostBack("btnReject", New Dictionary(Of String, String) From {{"txtRejectReason", ""}}))
        Assert.Equal("N", CStr(Site.Scalar("SELECT rejected FROM screening WHERE id = 3")))
        Assert.Contains("ShowError('Info','Bleeding Process Rejected');", site.PostBack("btnReject", New Dictionary(Of String, String) From {{"txtRejectReason", "Low haemoglobin"}}))
        Assert.Equal("Y Low haemoglobin admin", CStr(Site.Scalar("SELECT rejected || ' ' || reject_reason || ' ' || reject_user FROM screening WHERE id = 3")))
    End Sub

    <Fact>
    Public Sub PickerAnswersTheMatchingBagTypesWithTheirCodes()
        ' "sin" is matched case-insensitively against the bag type names, and only "Single Bag 350
        ' ml" qualifies. It comes back with its code, BG1.
        Dim found = New Site().PageMethod("GetCodeList", New With {.Kind = "BagType", .Prefix = "sin"})
        Assert.Equal(1, found.GetArrayLength())
        Assert.Equal("BG1", found(0).GetProperty("Code").GetString())
        Assert.Equal("Single Bag 350 ml", found(0).GetProperty("Name").GetString())
    End Sub
End Class

Imports System.Globalization
Imports Xunit

''' <summary>Opening the form for a screened donor, for an existing bleeding, and Clear.</summary>
Public Class FormTests
    ''' <summary>
    ''' Formats today's date shifted by days as dd/MM/yyyy with the invariant culture, so the text
    ''' matches the form's dates on any test machine; e.g. Today(35) is the expected expiry, 35 days
    ''' after today, and Today(-5) is the stored bleeding date five days back.
    ''' </summary>
    Private Shared Function Today(Optional days As Integer = 0) As String
        Return Date.Today.AddDays(days).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Opens with Open's default query, donor 1 and screening 1, and checks that donor and
    ''' screening details are copied into the form, that bleeding type and bleeder get defaults with
    ''' their hidden codes, and that the bag number is the next free one.
    ''' </summary>
    <Fact>
    Public Sub NewFormShowsTheDonorTheScreeningAndTheDefaults()
        Dim site As New Site()
        Dim html = site.Open()
        Assert.Equal("1", site.InputValue("txtDonorID"))
        Assert.Equal("Voluntary", site.InputValue("txtDonorType"))
        Assert.Equal("Rahul Menon", site.InputValue("txtDonorName"))
        Assert.Equal("Male", site.InputValue("txtGender"))
        Assert.Equal("10/01/2024", site.InputValue("txtRegDate"))
        Assert.Equal("O Positive", site.InputValue("txtBloodGroup"))
        Assert.Equal(Today(), site.InputValue("txtScreeningDate"))
        Assert.Equal("1", site.InputValue("txtScreeningCode"))
        Assert.Equal("350", site.InputValue("txtMaxDrown"))
        Assert.Equal("68", site.InputValue("txtWeight"))
        Assert.Equal("Dr. Suresh Pillai", site.InputValue("txtBloodDoctor"))
        Assert.Equal("Whole Blood Donation", site.InputValue("txtBleedingType"))
        Assert.Equal("TY1", site.InputValue("hidBleedingType"))
        Assert.Equal("Anil Kumar", site.InputValue("txtBleedingBy"))
        Assert.Equal("LT1", site.InputValue("hidBleededBy"))
        ' The expected number comes from the bleeding table's highest bag number plus one, so the
        ' table must not change between the page load and this query.
        Assert.Equal(Site.NextBagNo(), site.InputValue("txtBagNo"))
        Assert.Contains(" (Automatic)</span>", html)
        ' The bleeding date carries a time after the date, so only the date and the separating
        ' space are checked.
        Assert.StartsWith(Today() & " ", site.InputValue("txtBleedingDate"))
        Assert.Equal(Today(35), site.InputValue("txtExpairyDate"))
        ' The expiry is filled by the page and rendered disabled, so ReadFields leaves it out of
        ' Fields and it is never posted back.
        Assert.Contains("disabled=""disabled""", site.InputTag("txtExpairyDate"))
        Assert.Contains("class=""Mandatory""", site.InputTag("txtRack"))
        ' The age script gets the birth date month first, unlike the dd/MM/yyyy text in the
        ' inputs.
        Assert.Contains("getAge('04/15/1990'", html)
    End Sub

    ''' <summary>
    ''' EditVal=1 with donor 2 and screening 2 loads an already stored bleeding: its values return
    ''' to the inputs, the bag number is locked, the minute and second lists are restored, and the
    ''' page script hides Clear.
    ''' </summary>
    <Fact>
    Public Sub EditFormShowsTheBleedingAndHidesClear()
        Dim site As New Site()
        Dim html = site.Open("DonorID=2&ScreeningCode=2&EditVal=1")
        Assert.Equal("00000001", site.InputValue("txtBagNo"))
        Assert.Contains("disabled=""disabled""", site.InputTag("txtBagNo"))
        ' The stored bleeding keeps a fixed time of day while its date is relative to today, so
        ' the expected text is built from Today(-5).
        Assert.Equal(Today(-5) & " 10:15:00 AM", site.InputValue("txtBleedingDate"))
        Assert.Equal("Beena Joseph", site.InputValue("txtBleedingBy"))
        Assert.Equal("LT2", site.InputValue("hidBleededBy"))
        Assert.Equal("Rack A1", site.InputValue("txtRack"))
        Assert.Equal("R1", site.InputValue("hidRack"))
        Assert.Equal("Whole Blood Donation", site.InputValue("txtBleedingType"))
        Assert.Equal("Single Bag 350 ml", site.InputValue("txtBagType"))
        Assert.Equal("BG1", site.InputValue("hdnBagType"))
        Assert.Equal("SEG001", site.InputValue("txtSegno"))
        Assert.Equal("LOT-A1", site.InputValue("txtLotno"))
        Assert.Equal("CPDA-1", site.InputValue("txtCpda"))
        Assert.Equal("05", site.SelectedOption("ddlMin"))
        Assert.Equal("30", site.SelectedOption("ddlSec"))
        Assert.Equal("1", site.InputValue("hidEditval"))
        Assert.Contains("$('#btnRegClear').hide();", html)
    End Sub

    ''' <summary>
    ''' Clear runs as a partial post-back, so after it Html holds only the update panel's markup and
    ''' every assert below reads controls inside that panel.
    ''' </summary>
    <Fact>
    Public Sub ClearEmptiesTheEntryAndLoadsTheDefaultsAgain()
        Dim site As New Site()
        site.Open()
        ' These changes override the values read from the opened page, so the asserts show each
        ' edited entry is replaced: defaults come back for bag number, date, bleeder and type,
        ' while rack, bag type, segment and lot become blank and both lists return to "00".
        site.PostBack("btnRegClear", New Dictionary(Of String, String) From {
            {"txtBagNo", "777"}, {"txtBleedingDate", "01/01/2020 01:00:00 AM"}, {"txtBleedingBy", "Beena Joseph"},
            {"hidBleededBy", "LT2"}, {"txtRack", "Rack B2"}, {"txtBleedingType", "Apheresis"}, {"txtBagType", "Double Bag 450 ml"},
            {"ddlMin", "04"}, {"ddlSec", "10"}, {"txtSegno", "S-9"}, {"txtLotno", "L-9"}})
        Assert.Equal(Site.NextBagNo(), site.InputValue("txtBagNo"))
        Assert.StartsWith(Today() & " ", site.InputValue("txtBleedingDate"))
        Assert.Equal("Anil Kumar", site.InputValue("txtBleedingBy"))
        Assert.Equal("LT1", site.InputValue("hidBleededBy"))
        Assert.Equal("", site.InputValue("txtRack"))
        Assert.Equal("Whole Blood Donation", site.InputValue("txtBleedingType"))
        Assert.Equal("", site.InputValue("txtBagType"))
        Assert.Equal("00", site.SelectedOption("ddlMin"))
        Assert.Equal("00", site.SelectedOption("ddlSec"))
        Assert.Equal("", site.InputValue("txtSegno"))
        Assert.Equal("", site.InputValue("txtLotno"))
    End Sub
End Class

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.Script.Serialization
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI.WebControls
Imports System.Configuration
Imports Cylaza.Mediware.CAS.Core
Partial Class BloodBank_EnterBleedingDetails
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page-wide helper used by Page_Load, the registration and consumption handlers, and the
    ''' client-script calls. Several other methods create their own local GenFunction, and btnReject
    ''' declares a local one that hides this field.
    ''' </summary>
    Private _genFun As New GenFunction

    ''' <summary>
    ''' Runs on every request, but only the first GET fills the form. Postbacks keep the values the
    ''' browser sends back.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim BBExpEditable As String = ConfigurationManager.AppSettings("BloodBankExpiryEdit")
        ' Registered on every request, postbacks included, so the client time-update routine runs
        ' after each round trip.
        _genFun.RunScript(Me, "updateTimeProperty()", True)
        If Not Page.IsPostBack Then
            ' Copies the session's outlet code into a hidden field so client script can read it on
            ' later requests.
            hidOucode.Value = Session("OutletCode")
            ' LoadData must run before initializeData. In edit mode initializeData sets ddlMin and
            ' ddlSec SelectedValue, which only works once the 00–59 items exist.
            LoadData()
            initializeData()
            LoadMandatoryFields()
            Dim dt As New DataTable
            ' A missing or non-numeric EditVal gives Val = 0, so the page treats the request as a
            ' new bleeding entry. Any positive value means an edit.
            If Val(Request("EditVal")) = 0 Then
                ' For a new entry, the logged-in user's default lab technician is prefilled as the
                ' person who bled the donor.
                dt = New BloodBankBLL().GetDefaultLabTechnician(Trim(Session("UserCode")))
                ' ScreeningCode must be a whole number here. Int32.Parse throws on a missing or
                ' non-numeric value, and Page_Load has no handler for that.
                txtExpairyDate.Value = New BloodBankBLL().getExpairyDateForBag(Int32.Parse(Request("ScreeningCode")))
                If dt.Rows.Count > 0 Then
                    txtBleedingBy.Value = Trim(dt.Rows(0)("LTC_DESC"))
                    ' The data-Name attribute keeps the technician's display name next to the
                    ' visible text.
                    txtBleedingBy.Attributes.Add("data-Name", Trim(dt.Rows(0)("LTC_DESC")))
                    hidBleededBy.Value = Trim(dt.Rows(0)("LT_CODE"))
                    ' Focus moves past the already-filled technician field to the rack field.
                    txtRack.Focus()
                    ' The default technician is saved in hidbldby/hidbldbycode so cleartext can
                    ' restore it after initializeData blanks the form.
                    hidbldby.Value = Trim(dt.Rows(0)("LTC_DESC"))
                    hidbldbycode.Value = Trim(dt.Rows(0)("LT_CODE"))

                End If
            Else
                ' Edits load the same bag expiry date but keep the technician already stored on
                ' the bleeding record.
                txtExpairyDate.Value = New BloodBankBLL().getExpairyDateForBag(Int32.Parse(Request("ScreeningCode")))
            End If

            ' The BloodBankExpiryEdit setting decides whether the expiry date can be changed. A
            ' value of 1 removes the disabled attribute; 0 or any other value keeps the field
            ' disabled.
            If (BBExpEditable) = 1 AndAlso Not IsNothing(BBExpEditable) Then
                txtExpairyDate.Attributes.Remove("disabled")
            ElseIf (BBExpEditable) = 0 AndAlso Not IsNothing(BBExpEditable) Then
                txtExpairyDate.Attributes.Add("disabled", "disabled")
            Else
                txtExpairyDate.Attributes.Add("disabled", "disabled")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the segment number may be used. It returns False after warning the user
    ''' and focusing the field when the lookup reports "Y".
    ''' </summary>
    Function CheckSegmentDuplication() As Boolean
        Dim bltbbal As New BloodBankBLL
        Dim ChkSegmentExists As Object
        ' The segment number is trimmed and upper-cased before the lookup. The current edit code
        ' (0 for new entries) is passed with the head-office code.
        ChkSegmentExists = bltbbal.ConfirmWhetherSegementNumExists(txtSegno.Value.Trim.ToUpper, Trim(Session("HoCode")), hidEditval.Value.Trim)

        ' An empty result or any value other than "Y" counts as no duplicate, so the save can go
        ' ahead.
        If Len(ChkSegmentExists.ToString.Trim) > 0 Then
            If ChkSegmentExists.ToString.Trim = "Y" Then
                RunScript("ShowError('Warning','Entered Segment Number Already Exists');")
                txtSegno.Focus()
                Return False
            End If
        End If
        Return True

    End Function
    ''' <summary>
    ''' Private wrapper over ScriptManager. With addScriptTag it defers the script until the DOM is
    ''' ready; otherwise the script is registered as given.
    ''' </summary>
    Private Sub RunScript(Script As String, Optional addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If
        ' ScriptManager registers only one block per type and key. The key joins a seconds
        ' timestamp with a random number, so several scripts registered in the same request are
        ' all emitted.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), (DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500))), Script, True)
    End Sub
    ''' <summary>
    ''' Fills the form from three sources in order: donor details, screening details, and then
    ''' either the saved bleeding record (edit) or defaults for a new bag. cleartext also calls it
    ''' to reload the form.
    ''' </summary>
    Sub initializeData()
        Dim bltbal As New BloodBankBLL
        Dim dtdonor As New DataTable
        Dim dtBloodGroups As New DataTable
        Dim dt As New System.Data.DataTable
        Dim actDoctor As String
        Dim dv As New DataView
        Dim dtBleedingDetails As New System.Data.DataTable
        actDoctor = ""
        Dim GF As New GenFunction
        'Get donor detail by donor ID
        dtdonor = bltbal.GetDonorDetailsWithID(Request("DonorID"), Trim(Session("HoCode")))
        ' Resets the edit code to 0. It is overwritten further down only when EditVal is positive.
        hidEditval.Value = 0
        ' Each donor column below falls back to an empty string when it is DBNull, so missing data
        ' shows as a blank field and not an error.
        If dtdonor.Rows.Count > 0 Then
            If Not IsDBNull(dtdonor.Rows(0)("DonorCode")) Then
                txtDonorID.Value = dtdonor.Rows(0)("DonorCode")
            Else
                txtDonorID.Value = ""
            End If
            If Not IsDBNull(dtdonor.Rows(0)("DONORTYPE")) Then
                txtDonorType.Value = dtdonor.Rows(0)("DONORTYPE")
            Else
                txtDonorType.Value = ""
            End If
            If Not IsDBNull(dtdonor.Rows(0)("Donor")) Then
                txtDonorName.Value = dtdonor.Rows(0)("Donor")
            Else
                txtDonorName.Value = ""
            End If

            If Not IsDBNull(dtdonor.Rows(0)("DNC_SEX")) Then
                ' Only the codes M and F are mapped to words; any other sex code leaves the gender
                ' blank.
                If dtdonor.Rows(0)("DNC_SEX") = "M" Then
                    txtGender.Value = "Male"
                ElseIf dtdonor.Rows(0)("DNC_SEX") = "F" Then
                    txtGender.Value = "Female"
                Else
                    txtGender.Value = ""
                End If
            Else
                txtGender.Value = ""
            End If
            If Not IsDBNull(dtdonor.Rows(0)("RegDate")) Then
                txtRegDate.Value = dtdonor.Rows(0)("RegDate")
            Else
                txtRegDate.Value = ""
            End If
            'calculate age for the selected donor-------------
            Dim provider As IFormatProvider = System.Globalization.CultureInfo.CreateSpecificCulture("en-GB").DateTimeFormat
            ' DOB is read with en-GB (day-first) rules. An empty DOB yields an empty string, which
            ' makes Convert.ToDateTime throw, and nothing in this method catches it.
            Dim dateString As String = String.Format("{0}", dtdonor.Rows(0)("DOB"))
            Dim outDate As DateTime = Convert.ToDateTime(dateString, provider)
            ' The date is rewritten month-first for the client getAge function. A day-first value
            ' such as 05/03/1990 is sent as 03/05/1990, followed by today's date in the same
            ' format.
            RunScript("getAge('" & Format(outDate, "MM/dd/yyyy") & "','" & Format(Date.Today, "MM/dd/yyyy") & "');", True)
            'End of age calculation -----------------------
            dtBloodGroups = bltbal.GetBloodGroups("", "")
            dv = New DataView
            dv = dtBloodGroups.DefaultView
            If Not IsDBNull(dtdonor.Rows(0)("DNC_GROUP")) Then
                dv.RowFilter = "BG_Code='" & dtdonor.Rows(0)("DNC_GROUP") & "'"
                ' An unknown group code leaves the field blank.
                If dv.Count > 0 Then
                    txtBloodGroup.Value = dv(0)(1)
                Else
                    txtBloodGroup.Value = ""
                End If
            Else
                txtBloodGroup.Value = ""
            End If
        End If

        dtdonor.Clear()
        ' The screening code from the query string is both shown and used for the screening
        ' lookup. Val turns a blank or non-numeric value into 0.
        txtScreeningCode.Value = Request("ScreeningCode")
        dtdonor = bltbal.GetScreenedDetailsWithID(Val(txtScreeningCode.Value.Trim), Trim(Session("HoCode")))
        If dtdonor.Rows.Count > 0 Then

            If Not IsDBNull(dtdonor.Rows(0)("BST_MAXBLOODDRAWN")) Then
                If Len(dtdonor.Rows(0)("BST_MAXBLOODDRAWN").ToString) > 0 Then
                    ' The maximum blood drawn is rounded to a whole number, e.g. 449.6 becomes
                    ' 450. validateData later treats an empty txtMaxDrown as a missing collected
                    ' volume.
                    txtMaxDrown.Value = Math.Round(dtdonor.Rows(0)("BST_MAXBLOODDRAWN"), 0)
                Else
                    txtMaxDrown.Value = ""
                End If
            Else
                txtMaxDrown.Value = ""
            End If
            If Not IsDBNull(dtdonor.Rows(0)("BST_SCREENINGDATE")) Then
                ' The screening date is displayed day-first.
                txtScreeningDate.Value = Format((dtdonor.Rows(0)("BST_SCREENINGDATE")), "dd/MM/yyyy")
            Else
                txtScreeningDate.Value = ""
            End If
            If Not IsDBNull(dtdonor.Rows(0)("BST_ApprovedDoctor")) Then
                ' Only the approved doctor's code is kept here. It is turned into a name after the
                ' doctor list is loaded below.
                actDoctor = dtdonor.Rows(0)("BST_ApprovedDoctor")
            Else
                actDoctor = ""
            End If

            If Not IsDBNull(dtdonor.Rows(0)("BST_WEIGHTONTEST")) Then
                ' Weight is rounded to a whole number the same way as the volume.
                txtWeight.Value = Math.Round(dtdonor.Rows(0)("BST_WEIGHTONTEST"), 0)
            Else
                txtWeight.Value = ""
            End If
        End If

        dtdonor.Clear()

        dv = dtdonor.DefaultView

        ' The doctor code is shown first, then replaced by DOC_NAME when it matches a row in the
        ' head office's doctor list. An unmatched code stays visible as the raw code.
        If actDoctor.Trim.Length > 0 Then
            txtBloodDoctor.Value = actDoctor
            dtdonor = bltbal.GetBloodBankDoctors(Trim(Session("HoCode")))
            dv = dtdonor.DefaultView
            If Len(actDoctor) > 0 Then
                dv.RowFilter = "DO_CODE='" & actDoctor & "'"
                If dv.Count > 0 Then
                    txtBloodDoctor.Value = dv(0)("DOC_NAME")
                End If
            End If
        Else
            txtBloodDoctor.Value = ""
        End If

        ' Edit mode: reloads the saved bleeding record and hides the client clear button, because
        ' clearing would refill new-entry defaults over the record being edited.
        If Val(Request("EditVal")) > 0 Then
            GF.RunScript(Me, "$('#btnRegClear').hide();", True)
            hidEditval.Value = Val(Request("EditVal"))

            ' Fetches the unfiltered bleeded-donor list for the head office, then narrows it
            ' locally to the record whose reference code equals the edit code.
            dt = bltbal.GetBleededDonorsDetails(False, "", "", "", "", "", "", "", "", "", Trim(Session("HoCode")))
            If dt.Rows.Count > 0 Then

                dv = New DataView
                dv = dt.DefaultView
                ' The filtered view is read at index 0 with no count check, so the edit code must
                ' match a row in this list.
                dv.RowFilter = "BleedingRefernceCode='" & hidEditval.Value.Trim & "'"
                If Not IsDBNull(dv(0)("WholeBloodBagNo")) Then
                    txtBagNo.Value = dv(0)("WholeBloodBagNo")
                    ' The bag number of a saved record is shown read-only, so an edit cannot
                    ' change it.
                    txtBagNo.Disabled = True
                Else
                    txtBagNo.Value = ""
                End If

                If Not IsDBNull(dv(0)("BleededDate")) Then
                    ' The stored bleeding date is formatted as day-first with 12-hour time, the
                    ' same pattern InsertEntry uses to parse it back.
                    txtBleedingDate.Value = GF.GetDateString(dv(0)("BBBD_BLEEDEDDATE"), "dd/MM/yyyy hh:mm:ss tt")
                Else
                    txtBleedingDate.Value = ""
                End If

                If Not IsDBNull(dv(0)("LabTechnician")) Then
                    txtBleedingBy.Value = dv(0)("LabTechnician")
                Else
                    txtBleedingBy.Value = ""
                End If
                If Not IsDBNull(dv(0)("LabTechCode")) Then
                    ' Each visible name (technician, rack, bleeding type, bag type) is paired with
                    ' a hidden code field. The codes, not the names, are what identify the
                    ' choices.
                    hidBleededBy.Value = dv(0)("LabTechCode")
                Else
                    hidBleededBy.Value = ""
                End If
                If Not IsDBNull(dv(0)("Rack")) Then
                    txtRack.Value = dv(0)("Rack")
                Else
                    txtRack.Value = ""
                End If
                If Not IsDBNull(dv(0)("RackCode")) Then
                    hidRack.Value = dv(0)("RackCode")
                Else
                    hidRack.Value = ""
                End If
                If Not IsDBNull(dv(0)("TypeName")) Then
                    txtBleedingType.Value = dv(0)("TypeName")
                Else
                    txtBleedingType.Value = ""
                End If
                If Not IsDBNull(dv(0)("TypeCode")) Then
                    hidBleedingType.Value = dv(0)("TypeCode")
                Else
                    hidBleedingType.Value = ""
                End If
                If Not IsDBNull(dv(0)("BagName")) Then
                    txtBagType.Value = dv(0)("BagName")
                Else
                    txtBagType.Value = ""
                End If
                If Not IsDBNull(dv(0)("BagCode")) Then
                    hdnBagType.Value = dv(0)("BagCode")
                Else
                    hdnBagType.Value = ""
                End If

                If Not IsDBNull(dv(0)("BBBD_SEGMENTNO")) Then
                    txtSegno.Value = dv(0)("BBBD_SEGMENTNO")
                Else
                    txtSegno.Value = ""
                End If
                If Not IsDBNull(dv(0)("BBBD_LOTNO")) Then
                    txtLotno.Value = dv(0)("BBBD_LOTNO")
                Else
                    txtLotno.Value = ""
                End If
                If Not IsDBNull(dv(0)("BBBC_CPDA")) Then
                    txtCpda.Value = dv(0)("BBBC_CPDA")
                Else
                    txtCpda.Value = ""
                End If

                ' Minutes and seconds are restored only when both are present. Each trimmed value
                ' must equal one of the two-digit items LoadData added, such as "05", because the
                ' SelectedValue setter rejects values not in the list.
                If Not IsDBNull(dv(0)("BBBN_BLEEDINGSEC")) AndAlso Not IsDBNull(dv(0)("BBBN_BLEEDINGMIN")) Then
                    ddlMin.SelectedValue = Trim(dv(0)("BBBN_BLEEDINGMIN"))
                    ddlSec.SelectedValue = Trim(dv(0)("BBBN_BLEEDINGSEC"))
                End If

                ' Focus goes to the close button, since an existing record is being viewed or
                ' edited.
                RunScript("$('#btnRegClose').focus();", True)

            End If
        Else
            'Load default bleeding type
            dtBleedingDetails = bltbal.GetDefaultBleedingType(Trim(Session("HoCode")))
            If dtBleedingDetails.Rows.Count > 0 Then
                If Not IsDBNull(dtBleedingDetails.Rows(0)("BTV_TYPENAME")) Then
                    txtBleedingType.Value = dtBleedingDetails.Rows(0)("BTV_TYPENAME")
                    hidbldtype.Value = dtBleedingDetails.Rows(0)("BTV_TYPENAME")
                Else
                    txtBleedingType.Value = ""
                    hidbldtype.Value = ""
                End If
                If Not IsDBNull(dtBleedingDetails.Rows(0)("BTC_TYPECODE")) Then
                    hidBleedingType.Value = dtBleedingDetails.Rows(0)("BTC_TYPECODE")
                Else
                    hidBleedingType.Value = ""
                End If
            End If
            'End of load bleeding type

            'load bag number------------------------------------
            Dim BagNumberset As Object
            ' The bag-number generation type controls input. AUTO restricts the bag field to
            ' digits and labels it "(Automatic)", TYPE1 lifts that restriction. Any other value
            ' changes neither.
            BagNumberset = bltbal.DefaultBagGenType()
            If Len(BagNumberset.ToString.Trim) > 0 Then
                If BagNumberset.ToString.Trim = "AUTO" Then
                    txtBagNo.Attributes.Add("onkeypress", "return NumbersOnly(event);")
                    LBLbagno.Text = " (Automatic)"
                Else
                    If Len(BagNumberset.ToString.Trim) > 0 Then
                        If BagNumberset.ToString.Trim = "TYPE1" Then
                            txtBagNo.Attributes.Remove("onkeypress")
                            LBLbagno.Text = " (Type 1)"
                        End If
                    End If
                End If
            End If

            Dim strDocNo As String
            ' The next whole-blood bag number is made 8 digits long by padding on the left and
            ' keeping the rightmost eight characters. For example, "45" becomes "00000045", and an
            ' empty value becomes "00000000" through Val.
            strDocNo = bltbal.GetNextWholeBloodBagNo(Trim(Session("HoCode")))
            strDocNo = Microsoft.VisualBasic.Right(("0000000000000") + CStr(Val(strDocNo)), 8)
            txtBagNo.Value = strDocNo
            ' A new entry's bleeding date defaults to now, in the same day-first 12-hour pattern
            ' used for saving.
            txtBleedingDate.Value = GF.GetDateString(Date.Now, "dd/MM/yyyy hh:mm:ss tt")
            txtBleedingBy.Focus()

        End If

    End Sub
    ''' <summary>
    ''' Validates on the server, then checks the segment number. If both pass, it clicks the hidden
    ''' consumption button on the client, which opens the reagent consumption dialog. Nothing is
    ''' saved in this handler.
    ''' </summary>
    Protected Sub btnRegistration_ServerClick(sender As Object, e As EventArgs) Handles btnRegistration.ServerClick
        ' validateData returns True when a check failed, so True means stop here.
        If validateData() = True Then
            Exit Sub
        Else

            If CheckSegmentDuplication() = False Then
                Exit Sub
            End If
            ' The client click posts back to btGetConsumption_ServerClick, which builds the
            ' consumption table for the chosen bag type.
            _genFun.RunScript(Me, "$('#btGetConsumption').click();", True)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the form is invalid and False when it passes. Checks run in a fixed order
    ''' and stop at the first failure, which is reported with a warning and focus on a field.
    ''' </summary>
    Function validateData() As Boolean
        Dim GF As New GenFunction
        Try
            Dim valError As Boolean = False
            If txtMaxDrown.Value.Trim.Length <= 0 Then
                GF.RunScript(Me, "ShowError('Warning','Volume collected should be entered');", True)
                txtBagNo.Focus()
                valError = True
                Return valError
            End If
            If txtBagNo.Value.Trim.Length <= 0 Then
                GF.RunScript(Me, "ShowError('Warning','Bag number cannot be blank');", True)
                txtBagNo.Focus()
                valError = True
                Return valError
            End If
            If txtBleedingDate.Value.Trim.Length <= 0 Then
                GF.RunScript(Me, "ShowError('Warning','Bleeded date cannot be blank');", True)
                txtBleedingDate.Focus()
                valError = True
                Return valError
            End If
            If txtBleedingBy.Value.Trim.Length <= 0 Then
                GF.RunScript(Me, "ShowError('Warning','Bleeded by cannot be blank');", True)
                txtBleedingBy.Focus()
                valError = True
                Return valError
            End If

            If txtBagType.Value.Trim.Length <= 0 Then
                GF.RunScript(Me, "ShowError('Warning','Bag type cannot be blank');", True)
                txtBagType.Focus()
                valError = True
                Return valError
            End If

            ' A duration of 00 minutes and 00 seconds is rejected. Any non-zero minute or second
            ' passes.
            If ddlMin.SelectedValue = "00" And ddlSec.SelectedValue = "00" Then
                GF.RunScript(Me, "ShowError('Warning','Select duration');", True)
                ddlMin.Focus()
                valError = True
                Return valError
            End If
            ' An empty rack is an error only when the mandatory-field table saved in ViewState by
            ' LoadMandatoryFields lists BB_Rack for this screen. Without that table the rack is
            ' optional.
            If txtRack.Value.Trim.Length <= 0 Then
                If Not IsNothing(ViewState("Mandatory")) Then

                    Dim dtMandatory As DataTable = ViewState("Mandatory")
                    Dim Manrows() As DataRow = dtMandatory.Select("[MDC_SCREEN]='ENTERBLEEDINGDETAILS' AND [MDC_FIELD]='BB_Rack'")
                    If Manrows.Count > 0 Then
                        GF.RunScript(Me, "ShowError('Warning','Freezer rack cannot be blank');", True)
                        ' Mandatory styling applied by client script lasts only for the response
                        ' that registered it. Calling LoadMandatoryFields again re-applies it in
                        ' this postback's response.
                        LoadMandatoryFields()
                        txtRack.Focus()
                        valError = True
                        Return valError
                    End If
                End If
            End If
            Return valError

        Catch ex As Exception
            ' On an exception the user sees a generic warning, but the method returns False. The
            ' caller treats False as passing validation.
            GF.RunScript(Me, "ShowError('Warning','Something went wrong');", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blanks the entry fields and resets the duration to the first item (00). It then reruns
    ''' initializeData to reload donor, screening and default data, and restores the default
    ''' technician saved by Page_Load.
    ''' </summary>
    Private Sub cleartext()
        txtBagNo.Value = ""
        txtBleedingDate.Value = ""
        txtBleedingBy.Value = ""
        txtRack.Value = ""
        txtBleedingType.Value = ""
        txtBagType.Value = ""
        ddlMin.SelectedIndex = 0
        ddlSec.SelectedIndex = 0
        ' initializeData prefills defaults such as the next bag number, bleeding date and bleeding
        ' type. It does not refill the technician, so the technician is restored on the lines
        ' after this call.
        initializeData()
        txtBleedingBy.Value = Trim(hidbldby.Value)
        txtBleedingBy.Attributes.Add("data-Name", Trim(hidbldby.Value))
        hidBleededBy.Value = hidbldbycode.Value
        txtSegno.Value = ""
        ' Segment and lot numbers are cleared after initializeData. In edit mode that call would
        ' otherwise have refilled them from the saved record.
        txtLotno.Value = ""
    End Sub

    Protected Sub btnRegClear_ServerClick(sender As Object, e As EventArgs) Handles btnRegClear.ServerClick
        cleartext()
    End Sub
    ''' <summary>
    ''' Loads the mandatory-field settings for the BB module and stores them in ViewState, where
    ''' validateData reads them on later postbacks. It then marks the rack field as mandatory or
    ''' optional both in server markup and through client script.
    ''' </summary>
    Private Sub LoadMandatoryFields()
        Dim GF As New GenFunction
        Try
            Dim dtMandatory As DataTable = New SettingsBLL().GetMandatoryFieldsForModule("BB")
            ' When no settings exist, the rack field's Mandatory class is removed on the client.
            If dtMandatory.Rows.Count > 0 Then
                ViewState("Mandatory") = dtMandatory
                'Rack Field---------------------------------------------------------------------
                Dim ManRacKrows() As DataRow = dtMandatory.Select("[MDC_SCREEN]='ENTERBLEEDINGDETAILS' AND [MDC_FIELD]='BB_Rack'")
                If ManRacKrows.Count > 0 Then
                    GF.RunScript(Me, "$('#txtRack').addClass('Mandatory');", True)
                    ' Setting the class attribute replaces any classes already set on the server
                    ' control with just Mandatory.
                    txtRack.Attributes.Add("class", "Mandatory")
                Else
                    GF.RunScript(Me, "$('#txtRack').removeClass('Mandatory');", True)
                    txtRack.Attributes.Remove("Mandatory")
                End If
            Else
                ViewState("Madatory") = Nothing
                GF.RunScript(Me, "$('#txtRack').removeClass('Mandatory');", True)
            End If
        Catch ex As Exception
            ' Failures are shown to the user and logged with the method name and request URL. They
            ' are not rethrown.
            GF.RunScript(Me, "ShowError('Error','Failed to load mandatory fields !')", True)
            GF.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the minute and seconds drop-downs with the same 60 two-digit items, 00 through 59.
    ''' Text and value are identical.
    ''' </summary>
    Private Sub LoadData()
        Dim GF As New GenFunction
        Try

            Dim LstItm As ListItem

            For i = 0 To 59
                LstItm = New ListItem()
                ' Prefixing "0" and keeping the last two characters pads single digits: 7 becomes
                ' "07", while 42 becomes "042", cut to "42".
                LstItm.Text = Microsoft.VisualBasic.Right("0" + Trim(i), 2)
                LstItm.Value = Microsoft.VisualBasic.Right("0" + Trim(i), 2)
                ddlMin.Items.Add(LstItm)
            Next
            For i = 0 To 59
                LstItm = New ListItem()
                LstItm.Text = Microsoft.VisualBasic.Right("0" + Trim(i), 2)
                LstItm.Value = Microsoft.VisualBasic.Right("0" + Trim(i), 2)
                ddlSec.Items.Add(LstItm)
            Next

        Catch ex As Exception
            GF.RunScript(Me, "ShowError('Error','Failed to LoadData !')", True)
            GF.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Rejects the bleeding process for the current screening code with the user's reason. The edit
    ''' code is passed when positive, otherwise 0.
    ''' </summary>
    Protected Sub btnReject_ServerClick(sender As Object, e As EventArgs) Handles btnReject.ServerClick
        Dim _genFun As New GenFunction
        Try

            Dim objBbbll As New BloodBankBLL
            ' A reason is required. Without one, nothing is sent to the data layer.
            If txtRejectReason.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter reject reason')", True)
                txtRejectReason.Focus()
                Exit Sub
            End If
            Dim RejInfo As New BloodBankBleedingInfoDto
            RejInfo.RejectReason = txtRejectReason.Value
            ' The rejecting user comes from the session, and the screening code from the visible
            ' field filled by initializeData.
            RejInfo.RejectUser = HttpContext.Current.Session("Usercode")
            RejInfo.ScreeningCode = txtScreeningCode.Value.Trim
            ' Both action buttons are disabled on the client before the call, whatever its
            ' outcome.
            RunScript("$('#btnRegistration').attr('disabled', 'disabled');", True)
            RunScript("$('#btnReject').attr('disabled', 'disabled');", True)
            Dim RejectInfo As Boolean = False
            If Val(hidEditval.Value) > 0 Then
                RejectInfo = objBbbll.RejectBleedingInfo(RejInfo, Val(hidEditval.Value), Trim(Session("HoCode")))
            Else
                RejectInfo = objBbbll.RejectBleedingInfo(RejInfo, 0, Trim(Session("HoCode")))
            End If
            If RejectInfo = True Then
                RunScript("ShowError('Info','Bleeding Process Rejected');")
            Else
                RunScript("ShowError('Warning','Sorry, Failed to reject bleeding process.');")
            End If
        Catch ex As Exception
            Dim gn As New GenFunction
            gn.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the reagent consumption dialog for the bag type code held in hdnBagType. It fills the
    ''' dialog with a clickable summary table and an empty, hidden details table, then opens the
    ''' dialog through SetDialog.
    ''' </summary>
    Protected Sub btGetConsumption_ServerClick(sender As Object, e As EventArgs) Handles btGetConsumption.ServerClick
        Try
            Dim bal As New BloodBankBLL

            Dim dtConsumData As DataTable
            Dim Code As String = hdnBagType.Value
            Dim slno As Integer
            Dim Html As String = ""

            _genFun.RunScript(Me, "$('#divDisplay').html();", True)
            ' The dialog is emptied first, so a failed or empty lookup leaves no table from an
            ' earlier request.
            DivDialog.InnerHtml = String.Empty
            dtConsumData = bal.GetConspData(Code)

            ' A Nothing result shows nothing. An empty table shows a warning.
            If Not IsNothing(dtConsumData) Then
                If dtConsumData.Rows.Count > 0 Then
                    Html = "<div id='divDialogTop' style='width:100%;box:sizing:border-box;' class='DatatableWidthparent'>"
                    Html = Html & "<table id='tblIssItem' cellpadding='0' cellspacing='0' class='CommonTable' style='width:100%;colour:black; border:none;'>"
                    Html = Html & "<thead>"
                    Html = Html & "<tr class='header'> "
                    Html = Html & "<th><span>Sl#</span></th>"
                    Html = Html & "<th><span>Item</span></th>"
                    Html = Html & "<th style='text-align:right;padding-right:10px;'><span>Consumption Qty</span></th>"

                    Html = Html & "</tr>"
                    Html = Html & "</thead>"
                    Html = Html & "<tbody>"
                    For i = 0 To dtConsumData.Rows.Count - 1
                        ' slno starts at 0 and is incremented before each row, so rows are
                        ' numbered from 1.
                        slno = slno + 1
                        ' Clicking a row calls the client getConspItemDetails. The item code for
                        ' that call sits in the hidden hdnItCode input inside the first cell.
                        Html = Html & "<tr title='Click on the row to get Item Details' onclick='getConspItemDetails(this);' data-Select='0' >"
                        Html = Html & "<td>" & slno
                        ' Every database value written into the markup goes through EncodeText, so
                        ' it is HTML-encoded before being added to the HTML string.
                        Html = Html & "<input type='hidden' id='hdnItCode' value='" & EncodeText(dtConsumData.Rows(i)("IT_CODE")) & "'/>"
                        Html = Html & "</td>"
                        Html = Html & "<td>" & EncodeText(dtConsumData.Rows(i)("ITC_DESC")) & "</td>"
                        Html = Html & "<td style='text-align:right;padding-right:10px;'>" & EncodeText(dtConsumData.Rows(i)("Bcn_Totconsumeqty")) & "</td>"
                        Html = Html & "</tr>"
                    Next
                    Html = Html & "</tbody>"
                    Html = Html & "</table>"
                    Html = Html & "</div>  "
                    Html = Html & " <div id='divDetl' style='margin-top:3px;width:100%;display:none;box:sizing:border-box;' class='DatatableWidthparent' >"
                    Html = Html & "<table id='tblIssItemDetails' class='CommonTable' cellpadding='0' cellspacing='0' style='width:100%;colour:black; border:none;'><thead>"
                    Html = Html & "<tr class='header'>"
                    Html = Html & "<th>Supplier</th>"
                    Html = Html & "<th>Item Name</th>"
                    Html = Html & "<th style='text-align:right;'>QOH</th>"
                    Html = Html & "<th style='text-align:right;padding-right:5px;'>Loose QOH</th>"
                    Html = Html & "<th>Batch#</th>"
                    Html = Html & "<th>Expiry Date</th>"
                    Html = Html & "<th></th>"
                    Html = Html & "</tr>"
                    ' The tbody tblItemDetail is left empty here. SetDialog's call below also
                    ' clears it on the client so it can be filled per item later.
                    Html = Html & "</thead><tbody id='tblItemDetail'></tbody>"
                    Html = Html & "</table>"
                    Html = Html & "</div>"
                    DivDialog.InnerHtml = Html

                    _genFun.RunScript(Me, "SetDialog();  $('#tblItemDetail').html(''); ", True)
                Else
                    _genFun.RunScript(Me, "ShowError('Warning','No consumption data found');", False)
                End If
            End If

        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to load consumption data !')", True)
            _genFun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToString turns DBNull and Nothing into an empty string, and HtmlEncode then escapes
    ''' the result for safe placement inside HTML text or quoted attributes.
    ''' </summary>
    Private Shared Function EncodeText(value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Page method that returns table rows (HTML) listing stock batches of an item for a required
    ''' quantity. Batches are taken in the order the data layer returns them until the requirement
    ''' is covered. Returns "NoData" when there are no rows and Nothing on any error.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function getItemDetails(Code As String, Qty As String, OuCode As String) As String
        Dim dtItemDetails As New DataTable
        Dim _genFun As New GenFunction
        Dim objIndBll As New IndentBLL
        Dim resultHtml As String
        Dim ItQty As Decimal

        Dim htmlinsert As String = ""
        Dim slno As Integer = 0
        Dim QtyReq As Decimal = 0
        Dim looseqty As Integer = 0
        Dim intqty As Integer = 0

        Try
            ' The session check runs before any lookup.
            _genFun.CheckSession()
            dtItemDetails = objIndBll.GetReAgentConspItemDetails(Code, OuCode)
            ' Qty is converted from a string to Decimal. A non-numeric value throws and the method
            ' returns Nothing.
            QtyReq = Qty
            If Not IsNothing(dtItemDetails) AndAlso dtItemDetails.Rows.Count > 0 Then
                For i = 0 To dtItemDetails.Rows.Count - 1
                    slno = slno + 1
                    ' Whole and loose quantities default to 0 when DBNull.
                    intqty = IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_QTY")), 0, dtItemDetails.Rows(i)("ITN_QTY"))
                    looseqty = IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_LOOSE")), 0, dtItemDetails.Rows(i)("ITN_LOOSE"))
                    ' Whole and loose counts are joined as text and read back as a decimal. For
                    ' example, 3 whole and 5 loose give 3.5, while 3 and 12 give 3.12.
                    ItQty = intqty & "." & looseqty
                    ' If the whole batch fits within what is still needed, the full batch quantity
                    ' is offered and taken off the remainder. Otherwise a row is offered for the
                    ' remainder only and the loop stops. For Qty 5 with batches 3.0 and 4.0, the
                    ' first row offers 3 (leaving 2) and the second offers 2.
                    If ItQty <= QtyReq Then
                        htmlinsert = htmlinsert & "<tr>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("SUC_NAME")), "", dtItemDetails.Rows(i)("SUC_NAME"))) & " </td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(dtItemDetails.Rows(i)("ITC_DESC")) & "</td>"
                        htmlinsert = htmlinsert & "<td style='text-align:right;'>" & If(IsDBNull(dtItemDetails.Rows(i)("ITN_QTY")), 0, Convert.ToInt32(dtItemDetails.Rows(i)("ITN_QTY"))) & "</td>"
                        htmlinsert = htmlinsert & "<td style='text-align:right;'>" & If(IsDBNull(dtItemDetails.Rows(i)("ITN_LOOSE")), 0, Convert.ToInt32(dtItemDetails.Rows(i)("ITN_LOOSE"))) & "</td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_BATCHNO")), "", dtItemDetails.Rows(i)("ITC_BATCHNO"))) & "  </td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITD_EXPDATE")), "", dtItemDetails.Rows(i)("ITD_EXPDATE"))) & "  </td>"

                        htmlinsert = htmlinsert & "<td>"
                        ' Every row carries the same set of element ids (chkActive, hdnConsp...).
                        ' Client code has to locate them relative to each row, not by id.
                        htmlinsert = htmlinsert & "<input type='checkbox' id='chkActive' runat='server'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspItCode' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("IT_CODE")), "", dtItemDetails.Rows(i)("IT_CODE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspDocNo' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_DOCNO")), "", dtItemDetails.Rows(i)("ITC_DOCNO"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspDocType' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_DOCTYPE")), "", dtItemDetails.Rows(i)("ITC_DOCTYPE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspItcSlno' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_SLNO")), "", dtItemDetails.Rows(i)("ITC_SLNO"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPurType' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_PURTYPE")), "", dtItemDetails.Rows(i)("ITC_PURTYPE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPRate' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_PRATE")), 0, dtItemDetails.Rows(i)("ITN_PRATE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspStrip' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_STRIP")), 0, dtItemDetails.Rows(i)("ITN_STRIP"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPack' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_PACK")), 0, dtItemDetails.Rows(i)("ITN_PACK"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspBrk' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_BREAKABLE")), "N", dtItemDetails.Rows(i)("ITC_BREAKABLE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspBrkQty' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_BREAKQTY")), 0, dtItemDetails.Rows(i)("ITN_BREAKQTY"))) & "'>"
                        ' The quantity is written in the same whole.loose text form that
                        ' InsertEntry splits on the dot.
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspQty' runat='server' value='" & ItQty & "'>"
                        htmlinsert = htmlinsert & "</td>"
                        htmlinsert = htmlinsert & "</tr>"
                        ' The remainder can reach exactly 0 here, and the loop then continues to
                        ' the next batch.
                        QtyReq = QtyReq - ItQty
                    Else
                        htmlinsert = htmlinsert & "<tr>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("SUC_NAME")), "", dtItemDetails.Rows(i)("SUC_NAME"))) & " </td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(dtItemDetails.Rows(i)("ITC_DESC")) & "</td>"
                        htmlinsert = htmlinsert & "<td style='text-align:right;'>" & If(IsDBNull(dtItemDetails.Rows(i)("ITN_QTY")), 0, Convert.ToInt32(dtItemDetails.Rows(i)("ITN_QTY"))) & "</td>"
                        htmlinsert = htmlinsert & "<td style='text-align:right;padding-right:5px;'>" & If(IsDBNull(dtItemDetails.Rows(i)("ITN_LOOSE")), 0, Convert.ToInt32(dtItemDetails.Rows(i)("ITN_LOOSE"))) & "</td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_BATCHNO")), "", dtItemDetails.Rows(i)("ITC_BATCHNO"))) & "</td>"
                        htmlinsert = htmlinsert & "<td>" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITD_EXPDATE")), "", dtItemDetails.Rows(i)("ITD_EXPDATE"))) & "</td>"
                        htmlinsert = htmlinsert & "<td>"
                        htmlinsert = htmlinsert & "<input type='checkbox' id='chkActive' runat='server'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspItCode' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("IT_CODE")), "", dtItemDetails.Rows(i)("IT_CODE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspDocNo' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_DOCNO")), "", dtItemDetails.Rows(i)("ITC_DOCNO"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspDocType' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_DOCTYPE")), "", dtItemDetails.Rows(i)("ITC_DOCTYPE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspItcSlno' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_SLNO")), "", dtItemDetails.Rows(i)("ITC_SLNO"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPurType' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_PURTYPE")), "", dtItemDetails.Rows(i)("ITC_PURTYPE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPRate' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_PRATE")), 0, dtItemDetails.Rows(i)("ITN_PRATE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspStrip' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_STRIP")), 0, dtItemDetails.Rows(i)("ITN_STRIP"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspPack' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_PACK")), 0, dtItemDetails.Rows(i)("ITN_PACK"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspBrk' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITC_BREAKABLE")), "N", dtItemDetails.Rows(i)("ITC_BREAKABLE"))) & "'>"
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspBrkQty' runat='server' value='" & EncodeText(IIf(IsDBNull(dtItemDetails.Rows(i)("ITN_BREAKQTY")), 0, dtItemDetails.Rows(i)("ITN_BREAKQTY"))) & "'>"
                        ' G29 writes the remaining decimal without trailing zeros, e.g. 2.50
                        ' becomes "2.5".
                        htmlinsert = htmlinsert & "<input type='hidden' id='hdnConspQty' runat='server' value='" & QtyReq.ToString("G29") & "'>"
                        htmlinsert = htmlinsert & "</td>"
                        htmlinsert = htmlinsert & "</tr>"
                        ' Later batches are not listed once one batch covers the rest of the
                        ' requirement.
                        Exit For
                    End If
                Next
            Else
                htmlinsert = "NoData"
            End If
            resultHtml = htmlinsert

            Return resultHtml.ToString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Page method that returns code/name pairs for the given kind and prefix within the session's
    ''' head office. Both values are trimmed. Returns Nothing if the session check or lookup fails.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function GetCodeList(Kind As String, Prefix As String) As List(Of Dictionary(Of String, String))
        Dim _genFun As New GenFunction
        Dim result As New List(Of Dictionary(Of String, String))
        Try
            _genFun.CheckSession()
            Dim dt As DataTable = New BloodBankBLL().GetCodeList(Kind, Prefix, Trim(HttpContext.Current.Session("HoCode")))
            For Each row As DataRow In dt.Rows
                result.Add(New Dictionary(Of String, String) From {{"Code", Trim(row("CODE"))}, {"Name", Trim(row("NAME"))}})
            Next
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Page method that saves one bleeding record together with its reagent consumption. Each
    ''' dictionary in Data holds the same bleeding fields plus one consumption item. The reply
    ''' dictionary has "success" set to "Success" or "Failure", with "msg" on failure, or is Nothing
    ''' after an exception.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function InsertEntry(Data As List(Of Dictionary(Of String, String))) As Dictionary(Of String, String)
        Dim BBbll As New BloodBankBLL
        Dim _genFun As New GenFunction

        Dim ConspDto As New ReagentConsumptionDto
        Dim conspAmt As Double
        Dim consQty As String()
        Dim BreakableVal As String
        Dim BreakQty As Double

        Dim qty As Integer = 0
        Dim loosecnt As Integer = 0
        Dim TotAm As Double


        Dim dtDonorHistory As New DataTable
        Dim BleededHistory As DataTable
        Dim result As New Dictionary(Of String, String)
        Dim DonatedDate As DateTime
        Dim AllwdBleedDate As DateTime
        Dim intBleedingGap As Integer
        Dim LastBleeded As DateTime
        Dim varChkBagNum As Object

        Dim Donor As String
        Dim strDocDate As String
        Dim strEdit As String
        Dim strBagNo As String
        Dim Min As String
        Dim Sec As String
        Dim ScreeningCode As String
        Dim BleededBy As String
        Dim Rack As String
        Dim BleedingType As String
        Dim BagType As String
        Dim Segno As String
        Dim Lotno As String
        Dim Cpda As String
        Dim VolumeCollected As Integer
        Try
            ' Each entry adds one consumption item. The bleeding fields are overwritten on every
            ' pass, so the values of the last entry are saved. An empty list leaves Donor as
            ' Nothing, and the Trim further down then throws into the catch block.
            For Each item As Dictionary(Of String, String) In Data
                Donor = item("DonorID")
                strDocDate = item("BleedingDate")
                strEdit = item("Editval")
                strBagNo = item("BagNo")
                Min = item("Min")
                Sec = item("Sec")
                ScreeningCode = item("ScreeningCode")
                BleededBy = item("BleededBy")
                Rack = item("Rack")
                BleedingType = item("BleedingType")
                BagType = item("BagType")
                Segno = item("Segno")
                Lotno = item("Lotno")
                Cpda = item("Cpda")
                ' Every dictionary must contain every key read in this loop, and VolumeCollected
                ' and the quantity parts must be numeric. A missing key or bad number throws, is
                ' logged, and makes the method return Nothing.
                VolumeCollected = item("VolumeCollected")

                ' The consumption header (outlet, user, head office, time) is reassigned on each
                ' pass with the same session values.
                ConspDto.ReAgConspOuCode = item("OuCode").Trim.ToString
                ConspDto.ReAgConspUsCode = HttpContext.Current.Session("UserCode").ToString.Trim
                ConspDto.ReAgConspHoCode = HttpContext.Current.Session("HoCode").ToString.Trim
                ConspDto.ReAgConspMHHospDate = Date.Now

                Dim ConsumeInfo As New ReagentItemConsumptionDto
                ConsumeInfo.ReAgConspItCode = IIf(IsDBNull(item("ItCode").Trim.ToString), "", item("ItCode").Trim.ToString)
                ConsumeInfo.ReAgConspDocNo = IIf(IsDBNull(item("DocNo").Trim.ToString), "", item("DocNo").Trim.ToString)
                ConsumeInfo.ReAgConspDocType = IIf(IsDBNull(item("DocType").Trim.ToString), "", item("DocType").Trim.ToString)
                ConsumeInfo.ReAgConspItcSlno = IIf(IsDBNull(item("ItcSlno").Trim.ToString), "", item("ItcSlno").Trim.ToString)
                ConsumeInfo.ReAgConspBatch = IIf(IsDBNull(item("Batch").Trim.ToString), "", item("Batch").Trim.ToString)
                ConsumeInfo.ReAgConspExpiry = IIf(IsDBNull(item("Expiry").Trim.ToString), "", item("Expiry").Trim.ToString)
                ConsumeInfo.ReAgConspPurType = IIf(IsDBNull(item("PurType").Trim.ToString), "", item("PurType").Trim.ToString)
                ConsumeInfo.ReAgConspPRate = IIf(IsDBNull(item("PRate").Trim.ToString), 0, item("PRate").Trim.ToString)
                ConsumeInfo.ReAgConspStrip = IIf(IsDBNull(item("Strip").Trim.ToString), 0, item("Strip").Trim.ToString)
                ConsumeInfo.ReAgConspPack = IIf(IsDBNull(item("Pack").Trim.ToString), 0, item("Pack").Trim.ToString)
                ConsumeInfo.ReAgConspBreakable = IIf(IsDBNull(item("Break").Trim.ToString), "N", item("Break").Trim.ToString)
                ConsumeInfo.ReAgConspBrkQty = IIf(IsDBNull(item("BrkQty").Trim.ToString), 0, item("BrkQty").Trim.ToString)
                Dim qtyVal As String = IIf(IsDBNull(item("Qty").Trim.ToString), 0, item("Qty").Trim.ToString)
                Dim Purtype As String = IIf(IsDBNull(item("PurType").Trim.ToString), "", item("PurType").Trim.ToString)
                Dim PRate As Double = IIf(IsDBNull(item("PRate").Trim.ToString), 0, item("PRate").Trim.ToString)
                Dim strip As Double = IIf(IsDBNull(item("Strip").Trim.ToString), 0, item("Strip").Trim.ToString)
                Dim Pack As Double = IIf(IsDBNull(item("Pack").Trim.ToString), 0, item("Pack").Trim.ToString)
                BreakableVal = IIf(IsDBNull(item("Break").Trim.ToString), "N", item("Break").Trim.ToString)
                BreakQty = IIf(IsDBNull(item("BrkQty").Trim.ToString), 0, item("BrkQty").Trim.ToString)
                qty = 0
                loosecnt = 0
                conspAmt = 0
                ' The quantity is split on the dot into whole units and loose pieces: "3.5" gives
                ' qty 3 and loosecnt 5, and "2" gives qty 2 and loosecnt 0.
                consQty = qtyVal.Split(".")
                For i = 0 To consQty.Length - 1
                    If i = 0 Then
                        qty = consQty(i)
                    Else
                        loosecnt = consQty(i)
                    End If
                Next
                ConsumeInfo.ReAgConspQty = qty
                ConsumeInfo.ReAgConspLoose = loosecnt
                ' The whole-unit cost depends on purchase type. N uses PRate per unit, B divides
                ' PRate by Pack and then by strip, and any other type divides by strip only. With
                ' PRate 10 and type N, 3 units cost 30.
                If qty > 0 Then
                    If Purtype = "N" Then
                        conspAmt = PRate * qty
                    ElseIf Purtype = "B" Then
                        conspAmt = PRate / Pack / strip * qty
                    ElseIf Purtype <> "N" Or Purtype <> "B" Then
                        conspAmt = PRate / strip * qty
                    End If
                End If
                ' Loose pieces are priced as a fraction of a unit through BreakQty, with 0 treated
                ' as 1 to avoid dividing by zero. Continuing the example with BreakQty 10 and 5
                ' loose pieces adds 10/10*5 = 5, giving 35.
                If loosecnt > 0 Then
                    If BreakQty = 0 Then
                        BreakQty = 1
                    End If
                    If Purtype = "N" Then
                        conspAmt = conspAmt + (PRate / BreakQty * loosecnt)
                    ElseIf Purtype = "B" Then
                        conspAmt = conspAmt + (PRate / Pack / strip / BreakQty * loosecnt)
                    ElseIf Purtype <> "N" Or Purtype <> "B" Then
                        conspAmt = conspAmt + (PRate / strip / BreakQty * loosecnt)
                    End If
                End If

                ' Each item's amount is rounded to 2 decimals. The running total adds the
                ' unrounded amounts and is rounded once at the end.
                ConsumeInfo.ReAgConspAmount = Math.Round(conspAmt, 2)
                TotAm = TotAm + conspAmt
                ConspDto.ReAgConspItem.Add(ConsumeInfo)
            Next
            ConspDto.ReAgConspTotAmount = Math.Round(TotAm, 2)
            ' Both history lookups use the donor ID from the last entry in Data.
            dtDonorHistory = BBbll.DonorScreenedHistory(Donor.Trim, Trim(HttpContext.Current.Session("HoCode")))

            BleededHistory = New DataTable
            BleededHistory = BBbll.DonorBleededHistory(Donor.Trim, Trim(HttpContext.Current.Session("HoCode")))
            ' The bleeding-interval rule applies only when the donor has bled before. The earliest
            ' allowed date is the last bleeding date plus BTN_BLEEDGAP days, e.g. a gap of 90 days
            ' after the last bleed.
            If BleededHistory.Rows.Count > 0 AndAlso BleededHistory.Rows(0)("Bleeded") > 0 Then
                intBleedingGap = BleededHistory.Rows(0)("BTN_BLEEDGAP")
                LastBleeded = BleededHistory.Rows(0)("LastBleeded")
                AllwdBleedDate = DateAdd(DateInterval.Day, intBleedingGap, LastBleeded)
                _genFun.ConvertToDate(strDocDate.ToString.Trim, DonatedDate, "dd/MM/yyyy hh:mm:ss tt")
                ' A new entry dated before the allowed date is refused. Edits (positive Editval)
                ' skip this check.
                If DonatedDate.Date < AllwdBleedDate And Val(strEdit) <= 0 Then
                    result.Add("success", "Failure")
                    result.Add("msg", "Cannot proceed since donor doesn't meet the bleeding interval after last blood donate")
                    Return result

                End If
            End If

            ' The bag number is padded to 8 digits before the duplicate check ("123" becomes
            ' "00000123"), matching the form used when saving. An existing number blocks only new
            ' entries.
            varChkBagNum = BBbll.ConfirmWhetherBagNumExists(Microsoft.VisualBasic.Right(("00000000") + CStr(Val(strBagNo.Trim)), 8), "wb", Trim(HttpContext.Current.Session("HoCode")))
            If Len(varChkBagNum.ToString.Trim) > 0 Then
                If varChkBagNum.ToString.Trim = "Y" Then
                    If Val(strEdit) = 0 Then
                        result.Add("success", "Failure")
                        result.Add("msg", "Entered bag number already exists")
                        Return result

                    End If
                End If
            End If

            Dim BleedingInfo As New BloodBankBleedingInfoDto
            BleedingInfo.BleedingCode = Nothing
            BleedingInfo.ScreeningCode = ScreeningCode.Trim
            BleedingInfo.DonorID = Donor.Trim
            BleedingInfo.BloodBagNo = Microsoft.VisualBasic.Right(("00000000") + CStr(Val(strBagNo.Trim)), 8)
            Dim Bleededdate As DateTime = Nothing
            ' The bleeding date must parse in the day-first 12-hour pattern the page writes into
            ' txtBleedingDate. Otherwise the save stops with "Invalid Bleeding Date".
            If Not _genFun.ConvertToDate(strDocDate.ToString.Trim, Bleededdate, "dd/MM/yyyy hh:mm:ss tt") Then
                result.Add("success", "Failure")
                result.Add("msg", "Invalid Bleeding Date")
                Return result
            End If

            BleedingInfo.BleededDate = Bleededdate
            BleedingInfo.BleededBy = BleededBy.Trim
            BleedingInfo.User = HttpContext.Current.Session("UserCode")
            BleedingInfo.Rack = Rack.Trim
            BleedingInfo.BleedingType = BleedingType.Trim
            BleedingInfo.BagType = BagType.Trim
            ' Val turns the minute and second text into numbers, e.g. "05" becomes 5.
            BleedingInfo.DurationMin = Val(Min)
            BleedingInfo.DurationSec = Val(Sec)
            BleedingInfo.SegmentNo = Segno
            BleedingInfo.Lotno = Lotno
            BleedingInfo.CPDA = Cpda
            BleedingInfo.VolumeCollected = VolumeCollected

            Dim result1 As Boolean
            ' An edit passes its code and no consumption data, so reagent consumption is recorded
            ' only for new entries.
            If Val(strEdit) > 0 Then
                result1 = BBbll.InsertBleedingInfo(BleedingInfo, Val(strEdit), Nothing, Trim(HttpContext.Current.Session("HoCode")))
            Else
                result1 = BBbll.InsertBleedingInfo(BleedingInfo, 0, ConspDto, Trim(HttpContext.Current.Session("HoCode")))
            End If

            ' On success only "success" is set. Failure replies also carry "msg".
            If result1 = True Then
                result.Add("success", "Success")
                Return result

            Else
                result.Add("msg", "Sorry, Unable to save...Something went wrong")
                result.Add("success", "Failure")
                Return result

            End If

        Catch ex As Exception
            ' Errors are logged with the method name and request URL, and the caller receives
            ' Nothing instead of a result dictionary.
            _genFun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function
End Class

Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class bloodbank_enterbleedingdetails_aspx
        Inherits Global.BloodBank_EnterBleedingDetails
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/BloodBank/EnterBleedingDetails.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/BloodBank/EnterBleedingDetails.aspx"
                dependencies(1) = "~/BloodBank/EnterBleedingDetails.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim ctrl As New HtmlTitle()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Blood Bank :: Bleeding Details Entry Form"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As New HtmlLink()
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            ctrl.Href = "../Img/favicon.ico"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/StatusMenuCss/StatusMenu.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../CSS/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim title As HtmlTitle = Me.__BuildControl__control3()
            Dim iconLink, styleLink, statusMenuLink, patientRecordLink, jqueryUiLink, datePickerLink As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            iconLink = Me.__BuildControl__control4()
            parser.AddParsedSubObject(iconLink)
            styleLink = Me.__BuildControl__control5()
            parser.AddParsedSubObject(styleLink)
            statusMenuLink = Me.__BuildControl__control6()
            parser.AddParsedSubObject(statusMenuLink)
            patientRecordLink = Me.__BuildControl__control7()
            parser.AddParsedSubObject(patientRecordLink)
            jqueryUiLink = Me.__BuildControl__control8()
            parser.AddParsedSubObject(jqueryUiLink)
            datePickerLink = Me.__BuildControl__control9()
            parser.AddParsedSubObject(datePickerLink)
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
            Return head
        End Function

        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 0, 469, True)
            parameterContainer.Controls(6).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 469, 14586, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("EditVal")))
            Me.WriteUTF8ResourceString(__w, 15055, 20184, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPatientTitle() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divPatientTitle = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            ctrl.ID = "divPatientTitle"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        Bleeding Process - Entry Form" & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDonorID() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtDonorID = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDonorID"
            ctrl.Disabled = True
            ctrl.Name = "txtDonorID"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Donor ID")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 84%; color: Navy;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDonorType() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtDonorType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDonorType"
            ctrl.Disabled = True
            ctrl.Name = "txtDonorType"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Donor Type")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy;" & vbCrLf & "                                            width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDonorName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtDonorName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDonorName"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            ctrl.Disabled = True
            ctrl.Name = "txtDonorName"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Donor Name")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy;" & vbCrLf & "                                            width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRegDate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtRegDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtRegDate"
            ctrl.Disabled = True
            ctrl.Name = "txtRegDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Reg. Date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtScreeningDate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtScreeningDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtScreeningDate"
            ctrl.Disabled = True
            ctrl.Name = "txtScreeningDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Screening Date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtScreeningCode() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtScreeningCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtScreeningCode"
            ctrl.Disabled = True
            ctrl.Name = "txtScreeningCode"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Screening Code")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtAge() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtAge = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtAge"
            ctrl.Disabled = True
            ctrl.Name = "txtAge"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Age")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 84%; color: Navy;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtGender() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtGender = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtGender"
            ctrl.Disabled = True
            ctrl.Name = "txtGender"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Gender")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy;" & vbCrLf & "                                            width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBloodGroup() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBloodGroup = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBloodGroup"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            ctrl.Disabled = True
            ctrl.Name = "txtBloodGroup"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Blood Group")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy;" & vbCrLf & "                                            width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtWeight() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtWeight = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtWeight"
            ctrl.Disabled = True
            ctrl.Name = "txtWeight"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Weight")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBloodDoctor() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBloodDoctor = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBloodDoctor"
            ctrl.Disabled = True
            ctrl.Name = "txtBloodDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Blood Bank Doctor")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtMaxDrown() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtMaxDrown = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtMaxDrown"
            ctrl.Name = "txtMaxDrown"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Volume Collected")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ctrl.MaxLength = 100
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBagNo() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBagNo = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBagNo"
            ctrl.MaxLength = 12
            ctrl.Name = "txtBagNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Whole Blood Bag No.")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLBLbagno() As Label
            Dim ctrl As New Label()
            LBLbagno = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "background-color: transparent; color: #898A8B; float: left;")
            ctrl.ID = "LBLbagno"
            ctrl.Text = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBleedingDate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBleedingDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBleedingDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "javascript: NewCal('txtBleedingDate', 'dd/MM/yyyy')")
            ctrl.Name = "txtBleedingDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bleeded Date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBleedingBy() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBleedingBy = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBleedingBy"
            ctrl.Name = "txtBleedingBy"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bleeded by")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidBleededBy() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidBleededBy = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 1%;")
            ctrl.ID = "hidBleededBy"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRack() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtRack = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtRack"
            ctrl.Name = "txtRack"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Rack#")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidRack() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidRack = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 1%;")
            ctrl.ID = "hidRack"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBleedingType() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBleedingType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBleedingType"
            ctrl.Name = "txtBleedingType"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bleeding Type")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidBleedingType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidBleedingType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 1%;")
            ctrl.ID = "hidBleedingType"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidBleedingGap() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidBleedingGap = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 1%;")
            ctrl.ID = "hidBleedingGap"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBagType() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtBagType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtBagType"
            ctrl.Name = "txtBagType"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bag Type")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnBagType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnBagType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 1%;")
            ctrl.ID = "hdnBagType"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlMin() As DropDownList
            Dim ctrl As New DropDownList()
            ddlMin = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlMin"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlSec() As DropDownList
            Dim ctrl As New DropDownList()
            ddlSec = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlSec"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtExpairyDate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtExpairyDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtExpairyDate"
            ctrl.Name = "txtExpairyDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "javascript: NewCal('txtExpairyDate', 'ddmmyyyy')")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Expiry Date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            ctrl.Disabled = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtCpda() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtCpda = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtCpda"
            ctrl.Name = "txtCpda  "
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", " Cpda")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSegno() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtSegno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtSegno"
            ctrl.Name = "txtSegno"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", " Segment #")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtLotno() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtLotno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtLotno"
            ctrl.Name = "txtLotno"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", " Lot #")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Navy; width: 84%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewText")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRejectReason() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            txtRejectReason = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "txtRejectReason"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 53%;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDivDialog() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivDialog = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivDialog"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 3px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRegistration() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnRegistration = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnRegistration"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to mark as bleeded")
            ctrl.Value = "Mark As Bleeded"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 35px; width: 120px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnReject() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnReject = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnReject"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to reject")
            ctrl.Value = "Reject"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 35px; width: 120px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRegClear() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnRegClear = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnRegClear"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", " click to clear values")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "C")
            ctrl.Value = "Clear [Alt+C]"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 35px; width: 90px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRegClose() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnRegClose = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnRegClose"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to close")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "O")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.Value = "Close [Alt+O]"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 35px; width: 90px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtGetConsumption() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btGetConsumption = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btGetConsumption"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidEditval() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidEditval = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidEditval"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbagno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbagno = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbagno"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidblddate() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidblddate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidblddate"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbldby() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbldby = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbldby"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbldbycode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbldbycode = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbldbycode"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidrack1() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidrack1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidrack1"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbldtype() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbldtype = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbldtype"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbgtype() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbgtype = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbgtype"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbldduration() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidbldduration = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidbldduration"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidlblbgno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidlblbgno = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidlblbgno"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidOucode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidOucode = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hidOucode"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim donorIdInput, weightInput, bloodDoctorInput, maxDrownInput, bagNoInput As HtmlInputText
            Dim bagNoLabel As Label
            Dim bleedingDateInput, bleedingByInput As HtmlInputText
            Dim bleededByHidden As HtmlInputHidden
            Dim rackInput As HtmlInputText
            Dim rackHidden As HtmlInputHidden
            Dim donorTypeInput, bleedingTypeInput As HtmlInputText
            Dim bleedingTypeHidden, bleedingGapHidden As HtmlInputHidden
            Dim bagTypeInput As HtmlInputText
            Dim bagTypeHidden As HtmlInputHidden
            Dim minList, secList As DropDownList
            Dim expiryDateInput, cpdaInput, segNoInput, donorNameInput, lotNoInput As HtmlInputText
            Dim rejectReasonArea As HtmlTextArea
            Dim dialogDiv As HtmlGenericControl
            Dim registrationButton, rejectButton, clearButton, closeButton, consumptionButton As HtmlInputButton
            Dim editValHidden, bagNoHidden As HtmlInputHidden
            Dim regDateInput As HtmlInputText
            Dim bleedDateHidden, bleedByHidden, bleedByCodeHidden, rack1Hidden, bleedTypeHidden, bgTypeHidden, bleedDurationHidden, lblBagNoHidden, ouCodeHidden As HtmlInputHidden
            Dim screeningDateInput, screeningCodeInput, ageInput, genderInput, bloodGroupInput As HtmlInputText
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(35239, 1814, True))
            donorIdInput = Me.__BuildControltxtDonorID()
            parser.AddParsedSubObject(donorIdInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(37053, 366, True))
            donorTypeInput = Me.__BuildControltxtDonorType()
            parser.AddParsedSubObject(donorTypeInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(37419, 365, True))
            donorNameInput = Me.__BuildControltxtDonorName()
            parser.AddParsedSubObject(donorNameInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(37784, 364, True))
            regDateInput = Me.__BuildControltxtRegDate()
            parser.AddParsedSubObject(regDateInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(38148, 375, True))
            screeningDateInput = Me.__BuildControltxtScreeningDate()
            parser.AddParsedSubObject(screeningDateInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(38523, 376, True))
            screeningCodeInput = Me.__BuildControltxtScreeningCode()
            parser.AddParsedSubObject(screeningCodeInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(38899, 632, True))
            ageInput = Me.__BuildControltxtAge()
            parser.AddParsedSubObject(ageInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(39531, 362, True))
            genderInput = Me.__BuildControltxtGender()
            parser.AddParsedSubObject(genderInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(39893, 377, True))
            bloodGroupInput = Me.__BuildControltxtBloodGroup()
            parser.AddParsedSubObject(bloodGroupInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(40270, 361, True))
            weightInput = Me.__BuildControltxtWeight()
            parser.AddParsedSubObject(weightInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(40631, 377, True))
            bloodDoctorInput = Me.__BuildControltxtBloodDoctor()
            parser.AddParsedSubObject(bloodDoctorInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(41008, 405, True))
            maxDrownInput = Me.__BuildControltxtMaxDrown()
            parser.AddParsedSubObject(maxDrownInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(41413, 686, True))
            bagNoInput = Me.__BuildControltxtBagNo()
            parser.AddParsedSubObject(bagNoInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <br>" & vbCrLf & "                                            "))
            bagNoLabel = Me.__BuildControlLBLbagno()
            parser.AddParsedSubObject(bagNoLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(42099, 401, True))
            bleedingDateInput = Me.__BuildControltxtBleedingDate()
            parser.AddParsedSubObject(bleedingDateInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(42500, 361, True))
            bleedingByInput = Me.__BuildControltxtBleedingBy()
            parser.AddParsedSubObject(bleedingByInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            bleededByHidden = Me.__BuildControlhidBleededBy()
            parser.AddParsedSubObject(bleededByHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(42861, 355, True))
            rackInput = Me.__BuildControltxtRack()
            parser.AddParsedSubObject(rackInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            rackHidden = Me.__BuildControlhidRack()
            parser.AddParsedSubObject(rackHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(43216, 337, True))
            bleedingTypeInput = Me.__BuildControltxtBleedingType()
            parser.AddParsedSubObject(bleedingTypeInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            bleedingTypeHidden = Me.__BuildControlhidBleedingType()
            parser.AddParsedSubObject(bleedingTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            bleedingGapHidden = Me.__BuildControlhidBleedingGap()
            parser.AddParsedSubObject(bleedingGapHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(43553, 703, True))
            bagTypeInput = Me.__BuildControltxtBagType()
            parser.AddParsedSubObject(bagTypeInput)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            bagTypeHidden = Me.__BuildControlhdnBagType()
            parser.AddParsedSubObject(bagTypeHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44256, 357, True))
            minList = Me.__BuildControlddlMin()
            parser.AddParsedSubObject(minList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        :" & vbCrLf & "                                        "))
            secList = Me.__BuildControlddlSec()
            parser.AddParsedSubObject(secList)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44613, 377, True))
            expiryDateInput = Me.__BuildControltxtExpairyDate()
            parser.AddParsedSubObject(expiryDateInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44990, 337, True))
            cpdaInput = Me.__BuildControltxtCpda()
            parser.AddParsedSubObject(cpdaInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(45327, 332, True))
            segNoInput = Me.__BuildControltxtSegno()
            parser.AddParsedSubObject(segNoInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(45659, 346, True))
            lotNoInput = Me.__BuildControltxtLotno()
            parser.AddParsedSubObject(lotNoInput)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46005, 688, True))
            rejectReasonArea = Me.__BuildControltxtRejectReason()
            parser.AddParsedSubObject(rejectReasonArea)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46693, 550, True))
            dialogDiv = Me.__BuildControlDivDialog()
            parser.AddParsedSubObject(dialogDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    <div id=""divBottomSave"" style=""bottom: 0px;"">" & vbCrLf & "                        "))
            registrationButton = Me.__BuildControlbtnRegistration()
            parser.AddParsedSubObject(registrationButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            rejectButton = Me.__BuildControlbtnReject()
            parser.AddParsedSubObject(rejectButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            clearButton = Me.__BuildControlbtnRegClear()
            parser.AddParsedSubObject(clearButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            closeButton = Me.__BuildControlbtnRegClose()
            parser.AddParsedSubObject(closeButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            consumptionButton = Me.__BuildControlbtGetConsumption()
            parser.AddParsedSubObject(consumptionButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            editValHidden = Me.__BuildControlhidEditval()
            parser.AddParsedSubObject(editValHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bagNoHidden = Me.__BuildControlhidbagno()
            parser.AddParsedSubObject(bagNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bleedDateHidden = Me.__BuildControlhidblddate()
            parser.AddParsedSubObject(bleedDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bleedByHidden = Me.__BuildControlhidbldby()
            parser.AddParsedSubObject(bleedByHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bleedByCodeHidden = Me.__BuildControlhidbldbycode()
            parser.AddParsedSubObject(bleedByCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            rack1Hidden = Me.__BuildControlhidrack1()
            parser.AddParsedSubObject(rack1Hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bleedTypeHidden = Me.__BuildControlhidbldtype()
            parser.AddParsedSubObject(bleedTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bgTypeHidden = Me.__BuildControlhidbgtype()
            parser.AddParsedSubObject(bgTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bleedDurationHidden = Me.__BuildControlhidbldduration()
            parser.AddParsedSubObject(bleedDurationHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            lblBagNoHidden = Me.__BuildControlhidlblbgno()
            parser.AddParsedSubObject(lblBagNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            ouCodeHidden = Me.__BuildControlhidOucode()
            parser.AddParsedSubObject(ouCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUPDpanel() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UPDpanel = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
            ctrl.ID = "UPDpanel"
            TryCast(CObj(ctrl), IAttributeAccessor)?.SetAttribute("style", "width: 100%; height: 100%; box-sizing: border-box;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnCloseImgUpload() As HtmlInputSubmit
            Dim ctrl As New HtmlInputSubmit()
            btnCloseImgUpload = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.ID = "btnCloseImgUpload"
            ctrl.Value = "Back"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none; right: 3%; position: absolute; margin-top: 6px")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManager As ScriptManager
            Dim panel As UpdatePanel
            Dim backButton As HtmlInputSubmit
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            scriptManager = Me.__BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47243, 339, True))
            panel = Me.__BuildControlUPDpanel()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            backButton = Me.__BuildControlbtnCloseImgUpload()
            parser.AddParsedSubObject(backButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <iframe id=""divPhotoCapture"" style=""padding: 0px 0px 0px 0px; display: none;""></iframe>" & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As bloodbank_enterbleedingdetails_aspx)
            Me.InitializeCulture()
            Dim head As HtmlHead
            Dim titleDiv As HtmlGenericControl
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = Me.__BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47582, 458, True))
            titleDiv = Me.__BuildControldivPatientTitle()
            parser.AddParsedSubObject(titleDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            form = Me.__BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 153094283
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

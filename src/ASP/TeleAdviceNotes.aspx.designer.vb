Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_teleadvicenotes_aspx
        Inherits Global.EMR_TeleAdviceNotes

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/EMR/TeleAdviceNotes.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim files(1) As String
                files(0) = "~/EMR/TeleAdviceNotes.aspx"
                files(1) = "~/EMR/TeleAdviceNotes.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(files)
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim ctrl As HtmlTitle = New HtmlTitle()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Tele Advice Notes"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/NSStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim headControl As HtmlHead = New HtmlHead("head")
            Dim titleControl As HtmlTitle = __BuildControl__control3()
            Dim jqueryUiLink, nsStyleLink, emrStyleLink, patientRecordLink, dateTimePickerLink As HtmlLink
            Dim parser As IParserAccessor = headControl
            parser.AddParsedSubObject(titleControl)
            jqueryUiLink = __BuildControl__control4()
            parser.AddParsedSubObject(jqueryUiLink)
            nsStyleLink = __BuildControl__control5()
            parser.AddParsedSubObject(nsStyleLink)
            emrStyleLink = __BuildControl__control6()
            parser.AddParsedSubObject(emrStyleLink)
            patientRecordLink = __BuildControl__control7()
            parser.AddParsedSubObject(patientRecordLink)
            dateTimePickerLink = __BuildControl__control8()
            parser.AddParsedSubObject(dateTimePickerLink)
            headControl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return headControl
        End Function

        Private Sub __Render__control2(__w As HtmlTextWriter, parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 0, 421, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            Me.WriteUTF8ResourceString(__w, 421, 1409, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As ScriptManager = New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdateProgress1() As UpdateProgress
            Dim ctrl As UpdateProgress = New UpdateProgress()
            UpdateProgress1 = ctrl
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ctrl.ID = "UpdateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnFillPtDetl() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            btnFillPtDetl = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnFillPtDetl"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivImg() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divImg = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divImg"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder ")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 5%; height: 80px;" & vbCrLf & "                                    position: fixed; left: 43.6%;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPtNo() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            txtPtNo = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtPtNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory clsDictList ClassOnPrint")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPtNo() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            hdnPtNo = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPtNo"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPtCardListIndex() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            hdnPtCardListIndex = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPtCardListIndex"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivpatientId() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divpatientId = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            ctrl.ID = "divpatientId"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 60%")
            Dim patientNoText As HtmlInputText
            Dim patientNoField, cardListIndexField As HtmlInputHidden
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            patientNoText = __BuildControltxtPtNo()
            parser.AddParsedSubObject(patientNoText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            patientNoField = __BuildControlhdnPtNo()
            parser.AddParsedSubObject(patientNoField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            cardListIndexField = __BuildControlhdnPtCardListIndex()
            parser.AddParsedSubObject(cardListIndexField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPresentDate() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divPresentDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            ctrl.ID = "divPresentDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 58%;margin-left: 2px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtCallDate() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            txtCallDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtCallDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory ClassOnPrint")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnSavedCallDate() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            hdnSavedCallDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnSavedCallDate"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLbl_PatientName() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divLbl_PatientName = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divLbl_PatientName"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 28px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLbl_Email() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divLbl_Email = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divLbl_Email"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLbl_Mobile() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divLbl_Mobile = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divLbl_Mobile"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtareaAdvice() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            txtareaAdvice = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%; height: 285px;resize: none; margin-left: 2px;" & vbCrLf & "                                    margin-top: 2px;")
            ctrl.ID = "txtareaAdvice"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "500")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnSavedAdvice() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            hdnSavedAdvice = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnSavedAdvice"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkDeptWise() As HtmlInputCheckBox
            Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
            chkDeptWise = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkDeptWise"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPreviousAdviceList() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divPreviousAdviceList = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: black; width: 100%; height: 92%;  overflow-y: auto")
            ctrl.ID = "divPreviousAdviceList"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnPrint() As HtmlButton
            Dim ctrl As HtmlButton = New HtmlButton()
            btnPrint = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnPrint"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "p")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Print [Alt+P]"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As Button
            Dim ctrl As Button = New Button()
            btSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btSave"
            ctrl.CssClass = "NewButton"
            ctrl.Text = "Save [Alt+S]"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 40px")
            ctrl.UseSubmitBehavior = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPrintData() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divPrintData = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divPrintData"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(__ctrl As Control)
            Dim fillButton As HtmlInputButton
            Dim adviceArea As HtmlTextArea
            Dim savedAdviceField As HtmlInputHidden
            Dim deptWiseCheck As HtmlInputCheckBox
            Dim previousAdviceDiv As HtmlGenericControl
            Dim printButton As HtmlButton
            Dim saveButton As Button
            Dim printDataDiv, imageDiv, patientIdDiv, presentDateDiv As HtmlGenericControl
            Dim callDateText As HtmlInputText
            Dim savedCallDateField As HtmlInputHidden
            Dim patientNameDiv, emailDiv, mobileDiv As HtmlGenericControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1830, 171, True))
            fillButton = __BuildControlbtnFillPtDetl()
            parser.AddParsedSubObject(fillButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div style=""margin-top: 5px; margin-left: 10px;"">" & vbCrLf & "                                "))
            imageDiv = __BuildControldivImg()
            parser.AddParsedSubObject(imageDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2001, 255, True))
            patientIdDiv = __BuildControldivpatientId()
            parser.AddParsedSubObject(patientIdDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2256, 196, True))
            presentDateDiv = __BuildControldivPresentDate()
            parser.AddParsedSubObject(presentDateDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2452, 300, True))
            callDateText = __BuildControltxtCallDate()
            parser.AddParsedSubObject(callDateText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            savedCallDateField = __BuildControlhdnSavedCallDate()
            parser.AddParsedSubObject(savedCallDateField)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2752, 291, True))
            patientNameDiv = __BuildControldivLbl_PatientName()
            parser.AddParsedSubObject(patientNameDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3043, 293, True))
            emailDiv = __BuildControldivLbl_Email()
            parser.AddParsedSubObject(emailDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3336, 293, True))
            mobileDiv = __BuildControldivLbl_Mobile()
            parser.AddParsedSubObject(mobileDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3629, 226, True))
            adviceArea = __BuildControltxtareaAdvice()
            parser.AddParsedSubObject(adviceArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            savedAdviceField = __BuildControlhdnSavedAdvice()
            parser.AddParsedSubObject(savedAdviceField)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3855, 204, True))
            deptWiseCheck = __BuildControlchkDeptWise()
            parser.AddParsedSubObject(deptWiseCheck)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4059, 101, True))
            previousAdviceDiv = __BuildControldivPreviousAdviceList()
            parser.AddParsedSubObject(previousAdviceDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4160, 126, True))
            printButton = __BuildControlbtnPrint()
            parser.AddParsedSubObject(printButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            saveButton = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "            <div id=""divCardContent"" style=""display: none"">" & vbCrLf & "            </div>" & vbCrLf & "            "))
            printDataDiv = __BuildControldivPrintData()
            parser.AddParsedSubObject(printDataDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As UpdatePanel = New UpdatePanel()
            UpdatePanel1 = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            ctrl.ID = "UpdatePanel1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManagerControl As ScriptManager
            Dim progressControl As UpdateProgress
            Dim panelControl As UpdatePanel
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            scriptManagerControl = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManagerControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            progressControl = __BuildControlUpdateProgress1()
            parser.AddParsedSubObject(progressControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            panelControl = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panelControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As emr_teleadvicenotes_aspx)
            InitializeCulture()
            Dim headControl As HtmlHead
            Dim formControl As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            headControl = __BuildControl__control2()
            parser.AddParsedSubObject(headControl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4286, 12, True))
            formControl = __BuildControlform1()
            parser.AddParsedSubObject(formControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -905771272
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

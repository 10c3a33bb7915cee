Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    Public Class emr_diabeticpassport_aspx
        Inherits Global.EMR_DiabeticPassport
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/EMR/DiabeticPassport.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/DiabeticPassport.aspx"
                dependencies(1) = "~/EMR/DiabeticPassport.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            Dim contentMeta As New HtmlMeta()
            CType(contentMeta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            contentMeta.Content = "text/html; charset=utf-8"
            Return contentMeta
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim pageTitle As New HtmlTitle()
            Dim parser As IParserAccessor = pageTitle
            parser.AddParsedSubObject(New LiteralControl("Diabetic Passport"))
            Return pageTitle
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim pageHead As New HtmlHead("head")
            Dim contentMeta As HtmlMeta = __BuildControl__control3()
            Dim pageTitle As HtmlTitle
            Dim styleLink, recordLink, themeLink, pickerLink As HtmlLink
            Dim parser As IParserAccessor = pageHead
            parser.AddParsedSubObject(contentMeta)
            pageTitle = __BuildControl__control4()
            parser.AddParsedSubObject(pageTitle)
            styleLink = __BuildControl__control5()
            parser.AddParsedSubObject(styleLink)
            recordLink = __BuildControl__control6()
            parser.AddParsedSubObject(recordLink)
            themeLink = __BuildControl__control7()
            parser.AddParsedSubObject(themeLink)
            pickerLink = __BuildControl__control8()
            parser.AddParsedSubObject(pickerLink)
            pageHead.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return pageHead
        End Function

        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 0, 604, True)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 604, 2682, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("TableExpand")))
            __w.Write("' == 'Y') {" & vbCrLf & "                SetDatatableExpand();" & vbCrLf & "            } else {            " & vbCrLf & "                SetDatatable();" & vbCrLf & "            }" & vbCrLf & "            if ('")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("DrWise")))
            __w.Write("' == 'Y') {" & vbCrLf & "                $("".clsDr"").hide();" & vbCrLf & "            }" & vbCrLf & "            if ('")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("popup")))
            Me.WriteUTF8ResourceString(__w, 3286, 485, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("TableExpand")))
            Me.WriteUTF8ResourceString(__w, 3771, 290, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("popup")))
            Me.WriteUTF8ResourceString(__w, 4061, 700, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("weightslno")))
            __w.Write("' + '_]', '', function () {" & vbCrLf & "                var sid = $(this).attr(""id"");" & vbCrLf & "                var sidsplit = sid.split(""_"");" & vbCrLf & "                sid = sidsplit[2];" & vbCrLf & "                var weightid = 'txt_' + '")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("weightslno")))
            __w.Write("' + '_' + sid;" & vbCrLf & "                var heightid = 'txt_' + '")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("Heightslno")))
            __w.Write("' + '_' + sid;" & vbCrLf & "                var bmiid = 'txt_' + '")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("bmiid")))
            Me.WriteUTF8ResourceString(__w, 4761, 1530, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("weightslno")))
            __w.Write("' + '_' + sid;" & vbCrLf & "                var sWeight = """";" & vbCrLf & "                if ('")
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("weightslno")))
            Me.WriteUTF8ResourceString(__w, 6291, 3363, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("pt_no")))
            Me.WriteUTF8ResourceString(__w, 9654, 2510, True)
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 12164, 1579, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim progress As New UpdateProgress()
            updateProgress1 = progress
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            progress.ID = "updateProgress1"
            Return progress
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnAge() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnAge = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnAge"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnSex() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnSex = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnSex"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnWeight() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnWeight = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnWeight"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivTitle() As HtmlGenericControl
            Dim titleDiv As New HtmlGenericControl("div")
            divTitle = titleDiv
            CType(titleDiv, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            titleDiv.ID = "divTitle"
            Dim parser As IParserAccessor = titleDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            Diabetic Passport" & vbCrLf & "        "))
            Return titleDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivDetails() As HtmlGenericControl
            Dim detailsDiv As New HtmlGenericControl("div")
            divDetails = detailsDiv
            detailsDiv.TemplateControl = Me
            detailsDiv.ID = "divDetails"
            CType(detailsDiv, IAttributeAccessor).SetAttribute("style", "width: 100%; padding: 3px !important;" & vbCrLf & "            overflow-y: hidden;box-sizing: border-box; height: 87vh;")
            Dim parser As IParserAccessor = detailsDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return detailsDiv
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim detailsDiv As HtmlGenericControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            detailsDiv = __BuildControldivDetails()
            parser.AddParsedSubObject(detailsDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "         "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btSave"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control12()
            __ctrl.Add(trigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdPanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            updPanel1 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            panel.ID = "updPanel1"
            __BuildControl__control11(panel.Triggers)
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivDoctor() As HtmlGenericControl
            Dim doctorDiv As New HtmlGenericControl("div")
            divDoctor = doctorDiv
            doctorDiv.ID = "divDoctor"
            CType(doctorDiv, IAttributeAccessor).SetAttribute("style", "width: 100%; padding: 3px !important;overflow:hidden;display:none;" & vbCrLf & "            box-sizing: border-box; height: 60%;")
            Dim parser As IParserAccessor = doctorDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return doctorDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As HtmlButton
            Dim saveButton As New HtmlButton()
            btSave = saveButton
            saveButton.ID = "btSave"
            CType(saveButton, IAttributeAccessor).SetAttribute("class", "NewButton eventSave")
            CType(saveButton, IAttributeAccessor).SetAttribute("style", "height: 30px;" & vbCrLf & "            width: 100px;")
            Dim parser As IParserAccessor = saveButton
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            Save[Alt+S]"))
            Return saveButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnLoad() As HtmlInputButton
            Dim loadButton As New HtmlInputButton()
            btnLoad = loadButton
            CType(loadButton, IAttributeAccessor).SetAttribute("type", "button")
            loadButton.ID = "btnLoad"
            loadButton.Value = "Load"
            CType(loadButton, IAttributeAccessor).SetAttribute("style", "display:none;")
            Return loadButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim pageForm As New HtmlForm()
            form1 = pageForm
            pageForm.ID = "form1"
            Dim manager As ScriptManager
            Dim loadButton As HtmlInputButton
            Dim progress As UpdateProgress
            Dim ageHidden, sexHidden, weightHidden As HtmlInputHidden
            Dim titleDiv As HtmlGenericControl
            Dim panel As UpdatePanel
            Dim doctorDiv As HtmlGenericControl
            Dim saveButton As HtmlButton
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            manager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            progress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divLoadStatus"" class=""divLoadStatus"" style=""display: none; top: 40px"">" & vbCrLf & "        Refreshing...." & vbCrLf & "    </div>" & vbCrLf & "    "))
            ageHidden = __BuildControlhdnAge()
            parser.AddParsedSubObject(ageHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            sexHidden = __BuildControlhdnSex()
            parser.AddParsedSubObject(sexHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            weightHidden = __BuildControlhdnWeight()
            parser.AddParsedSubObject(weightHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""SummaryDiv"" style=""width: 100%; padding: 3px !important; box-sizing: border-box;" & vbCrLf & "        height: 90vh;"">" & vbCrLf & "        "))
            titleDiv = __BuildControldivTitle()
            parser.AddParsedSubObject(titleDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            panel = __BuildControlupdPanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            doctorDiv = __BuildControldivDoctor()
            parser.AddParsedSubObject(doctorDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13743, 381, True))
            saveButton = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf & "            "))
            loadButton = __BuildControlbtnLoad()
            parser.AddParsedSubObject(loadButton)
            parser.AddParsedSubObject(New LiteralControl("      " & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return pageForm
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_diabeticpassport_aspx)
            InitializeCulture()
            Dim pageHead As HtmlHead
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf))
            pageHead = __BuildControl__control2()
            parser.AddParsedSubObject(pageHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            pageForm = __BuildControlform1()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -2026835131
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

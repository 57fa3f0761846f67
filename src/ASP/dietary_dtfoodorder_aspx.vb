Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    ''' <summary>
    ''' Page class for ~/Dietary/DtFoodOrder.aspx: it extends the code-behind class, places its
    ''' content inside the master page's placeholders, and writes the page's static markup from a
    ''' shared string resource.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class dietary_dtfoodorder_aspx
        Inherits Global.Dietary_DtFoodOrder

        ''' <summary>
        ''' Shared by every instance in the application domain and set True after the first
        ''' constructor loads the resource and the dependency list, so later instances reuse both.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Resource block read once in the constructor and bound to each instance in
        ''' FrameworkInitialize; the offset and length pairs used during rendering are slices of it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the four paths listed below, attached to each request in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()> _
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Dietary/DtFoodOrder.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim x(3) declares indices 0 through 3, which is exactly the four entries filled
                ' below.
                Dim dependencies(3) As String
                dependencies(0) = "~/Dietary/DtFoodOrder.aspx"
                dependencies(1) = "~/Dietary/DtTabDeviceHome.master"
                dependencies(2) = "~/Dietary/DtTabDeviceHome.master.vb"
                dependencies(3) = "~/Dietary/DtFoodOrder.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Set on every construction, outside the one-time block, so each page instance applies
            ' it.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops Page_ methods from being bound by name; Page_Load in the
        ''' code-behind still runs because it is attached with a Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()> _
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            ' The head content has no child controls; a render delegate writes its markup directly
            ' through __RenderContent1 when the page renders.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent1))
        End Sub

        ''' <summary>
        ''' Interleaves resource slices with request values. The slices are contiguous: 0+2413=2413,
        ''' 2413+934=3347, 3347+4721=8068, 8068+758=8826 and 8826+5764=14590, where the
        ''' ContentPlaceHolder1 literals continue.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 0, 2413, True)
            ' JavaScriptStringEncode escapes quotes and backslashes so the request value stays
            ' inside the single-quoted script string it is written into.
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("IcuList")))
            Me.WriteUTF8ResourceString(__w, 2413, 934, True)
            ' When FromDate is empty, the emitted test compares '' with an empty string, so the
            ' script takes the else branch and selects today's date.
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("FromDate")))
            __w.Write("' != """") {" & vbCrLf & "                $(""#fromperiod"").datepicker('setDate', '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("FromDate")))
            __w.Write("');" & vbCrLf & "            }" & vbCrLf & "            else {" & vbCrLf & "                $(""#fromperiod"").datepicker('setDate', new Date());" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("ToDate")))
            __w.Write("' != """") {" & vbCrLf & "                $(""#toperiod"").datepicker('setDate', '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("ToDate")))
            ' The same FromDate and ToDate date-picker block is written a second time after this
            ' slice, with deeper indentation.
            Me.WriteUTF8ResourceString(__w, 3347, 4721, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("FromDate")))
            __w.Write("' != """") {" & vbCrLf & "                    $(""#fromperiod"").datepicker('setDate', '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("FromDate")))
            __w.Write("');" & vbCrLf & "                }" & vbCrLf & "                else {" & vbCrLf & "                    $(""#fromperiod"").datepicker('setDate', new Date());" & vbCrLf & "                }" & vbCrLf & vbCrLf & "                if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("ToDate")))
            __w.Write("' != """") {" & vbCrLf & "                    $(""#toperiod"").datepicker('setDate', '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("ToDate")))
            Me.WriteUTF8ResourceString(__w, 8068, 758, True)
            ' A non-empty TabLstCurNs preselects that #DrpNsList option before LoadOrderList runs
            ' with the list value, both picker dates and the IcuList value.
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("TabLstCurNs")))
            __w.Write("' != """") {" & vbCrLf & "                             $(""#DrpNsList"").val('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("TabLstCurNs")))
            __w.Write("');" & vbCrLf & "                         }" & vbCrLf & "                         LoadOrderList($(""#DrpNsList"").val(), $(""#fromperiod"").val(), $(""#toperiod"").val(), """", '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("IcuList")))
            Me.WriteUTF8ResourceString(__w, 8826, 5764, True)
        End Sub

        <DebuggerNonUserCode()> _
        Private Function __BuildControlhdnDietGroup() As HtmlInputHidden
            Dim control As New HtmlInputHidden()
            ' The control is stored in the page field before it is returned, so that Page_Load can
            ' set its Value.
            Me.hdnDietGroup = control
            control.TemplateControl = Me
            CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
            control.ID = "hdnDietGroup"
            Return control
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Continues the resource sequence: 14590+2038=16628, which is where the next literal
            ' starts.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14590, 2038, True))
            Dim hiddenControl As HtmlInputHidden = Me.__BuildControlhdnDietGroup()
            parser.AddParsedSubObject(hiddenControl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16628, 506, True))
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As dietary_dtfoodorder_aspx)
            __ctrl.Title = ""
            __ctrl.MasterPageFile = "~/Dietary/DtTabDeviceHome.master"
            Me.InitializeCulture()
            ' Template keys must match ContentPlaceHolder IDs in the master page, or the page
            ' cannot be built.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
        End Sub

        <DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Binds the shared resource to this instance before the tree is built, because the
            ' literal controls and the render method read from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on validation of the request collections, so the later Request reads in
            ' __RenderContent1 are checked when they are accessed.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1328368976
        End Function

        <DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

' Builds and renders the dialysis summary page. The constructor loads a shared string resource and
' the file dependency list once, on first construction. FrameworkInitialize then points the page
' at that resource, builds six child controls in a fixed order and installs a render delegate.
' When the page renders, the delegate writes contiguous byte ranges of the resource, fills in
' encoded request values between them, and renders each child by its position. The order in which
' __BuildControlTree adds children must therefore match the Controls(n) indexes used in
' __Render__control1.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class dialysis_dialysissummary_aspx
        Inherits Global.Dialysis_DialysisSummary

        ''' <summary>
        ''' Static state shared by every instance of the page: the first constructor fills it and
        ''' sets __initialized, and later instances only read it.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Dialysis/DialysisSummary.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(1) allocates two slots, indexes 0 and 1, one for the markup file and
                ' one for its code-behind.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/Dialysis/DialysisSummary.aspx"
                dependencies(1) = "~/Dialysis/DialysisSummary.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is set on every construction, not only the
            ' first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring, so Page_Load in the code-behind runs
        ''' only because it declares Handles Me.Load.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlspnDate() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
            Me.spnDate = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-left: 5px; color: white;")
            ctrl.ID = "spnDate"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivViewDialysisDates() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divViewDialysisDates = ctrl
            ctrl.ID = "divViewDialysisDates"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "overflow-y: auto;position:absolute;")
            Dim parser As IParserAccessor = ctrl
            ' This whitespace literal is the div's only child, and LoadPreviousDialysis replaces
            ' it by setting InnerHtml.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidDialysisFDate() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidDialysisFDate = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDialysisFDate"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidDialysisTDate() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidDialysisTDate = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDialysisTDate"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidDialysisSlNo() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidDialysisSlNo = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDialysisSlNo"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivToolHead() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divToolHead = ctrl
            ctrl.ID = "divToolHead"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 22px; margin-top: 8px; box-shadow: 1px 1px 1px 0px #d6d2d2;")
            Dim parser As IParserAccessor = ctrl
            ' The div's static content is the resource range at offset 0 with length 214, and the
            ' render method continues from offset 214.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 214, True))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As dialysis_dialysissummary_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControlspnDate())
            parser.AddParsedSubObject(Me.__BuildControldivViewDialysisDates())
            parser.AddParsedSubObject(Me.__BuildControlhidDialysisFDate())
            parser.AddParsedSubObject(Me.__BuildControlhidDialysisTDate())
            parser.AddParsedSubObject(Me.__BuildControlhidDialysisSlNo())
            parser.AddParsedSubObject(Me.__BuildControldivToolHead())
            ' Once a render delegate is set, the children render only where the delegate
            ' explicitly calls RenderControl.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Resource ranges are read back to back: 214+1146=1360, 1360+88=1448, 1448+38=1486,
            ' 1486+70=1556, 1556+1629=3185, 3185+54=3239, 3239+21=3260.
            Me.WriteUTF8ResourceString(__w, 214, 1146, True)
            ' Request values are JavaScript-string-encoded because they are written into a quoted
            ' script string, so a quote or backslash in Pt_No cannot end that string.
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Pt_No")))
            ' The literal closes the current quoted string, appends "&DoCode=", and opens a new
            ' string for the DoCode value.
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 1360, 88, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Pt_No")))
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 1448, 38, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("CModule")))
            Me.WriteUTF8ResourceString(__w, 1486, 70, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Pt_No")))
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 1556, 1629, True)
            ' Index 0 is spnDate and index 1 is divViewDialysisDates, matching the build order.
            parameterContainer.Controls(0).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 3185, 54, True)
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            ' Indexes 2 to 4 are the three hidden inputs for the from-date, to-date and serial
            ' number.
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "        </div>" & vbCrLf & "        <div id=""CallingRelationdiv"" style=""display: none"">" & vbCrLf & "            <iframe id=""CallingRelation"" style=""width: 700px; height: 600px; border: 0px; display: none"">" & vbCrLf & "            </iframe>" & vbCrLf & "        </div>" & vbCrLf & "        ")
            ' Index 5 is divToolHead, and the 21-byte range after it completes the page.
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 3239, 21, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before __BuildControlTree runs, because
            ' divToolHead's builder reads resource offsets from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Input validation is switched on here, so the request values that are read later in
            ' rendering and in Page_Load are validated when accessed.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 185161960
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace

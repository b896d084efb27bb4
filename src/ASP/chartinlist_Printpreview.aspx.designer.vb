Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mrd_chartinlist_printpreview_aspx
        Inherits Global.MRD_chartinlist_Printpreview

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/MRD/chartinlist_Printpreview.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/MRD/chartinlist_Printpreview.aspx"
                dependencies(1) = "~/MRD/chartinlist_Printpreview.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim title As HtmlTitle = Me.__BuildControl__control2()
            Dim styleLink As HtmlLink
            Dim jqueryLink As HtmlLink
            Dim recordLink As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            styleLink = Me.__BuildControl__control3()
            parser.AddParsedSubObject(styleLink)
            jqueryLink = Me.__BuildControl__control4()
            parser.AddParsedSubObject(jqueryLink)
            recordLink = Me.__BuildControl__control5()
            parser.AddParsedSubObject(recordLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1348, True))
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspTitle() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            Me.spTitle = span
            span.ID = "spTitle"
            CType(span, IAttributeAccessor).SetAttribute("style", "float:left;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Print Preview"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlimgPrint() As HtmlImage
            Dim image As New HtmlImage()
            Me.imgPrint = image
            image.Src = "../Img/Icon_Print.jpg"
            image.Alt = "Print"
            CType(image, IAttributeAccessor).SetAttribute("title", "Print Report")
            CType(image, IAttributeAccessor).SetAttribute("style", "border:none;")
            image.ID = "imgPrint"
            Return image
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPrintAreaDiv() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.PrintAreaDiv = div
            div.ID = "PrintAreaDiv"
            CType(div, IAttributeAccessor).SetAttribute("style", "display:block")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(" "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPeriod() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.divPeriod = div
            div.ID = "divPeriod"
            CType(div, IAttributeAccessor).SetAttribute("style", "margin-top: 17px; height: 20px; background-color: rgb(236, 236, 236);" & vbCrLf & "                    padding: 7px; font-size: 16px;")
            Dim printArea As HtmlGenericControl
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl("               " & vbCrLf & "                      " & vbCrLf & "                    " & vbCrLf & "               " & vbCrLf & "            "))
            printArea = Me.__BuildControlPrintAreaDiv()
            parser.AddParsedSubObject(printArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              " & vbCrLf & "           " & vbCrLf & "             " & vbCrLf & "        "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfrmPrintPreview() As HtmlForm
            Dim form As New HtmlForm()
            Me.frmPrintPreview = form
            form.ID = "frmPrintPreview"
            Dim titleSpan As HtmlGenericControl
            Dim printImage As HtmlImage
            Dim periodDiv As HtmlGenericControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    " & vbCrLf & "        <div class=""TitleDisplay"">"))
            titleSpan = Me.__BuildControlspTitle()
            parser.AddParsedSubObject(titleSpan)
            parser.AddParsedSubObject(New LiteralControl("<span style=""float:right; margin-right:15px;"">" & vbCrLf & "          <a href=""javascript:window.print();"">" & vbCrLf & "    " & vbTab & "        "))
            printImage = Me.__BuildControlimgPrint()
            parser.AddParsedSubObject(printImage)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1348, 549, True))
            periodDiv = Me.__BuildControldivPeriod()
            parser.AddParsedSubObject(periodDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal ctrl As mrd_chartinlist_printpreview_aspx)
            Me.InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = Me.__BuildControlHead1()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = Me.__BuildControlfrmPrintPreview()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>"))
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
            Return 2037287247
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

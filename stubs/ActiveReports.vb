' Stand-in for the DataDynamics ActiveReports engine (a renderer, not rebuilt). A plain engine
' that loads a report layout (the .rpx file: simple XML of sections and controls, described in
' LoadLayout), runs the report's events and lays the sections out on pages. Only the members
' YD6001's reports and mFrmRptPrint use. The document, printing and PDF export are in
' ActiveReportsDocument.vb, the viewer in ActiveReportsViewer.vb.
Imports System.IO
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>
    ''' SubTotal sums the control's DataField over the group (over the report with
    ''' SummaryRunning.All); PageNumber and PageCount print the page number and the total pages
    ''' of the report (SummaryRunning does not change them).
    ''' </summary>
    Public Enum SummaryType
        None
        SubTotal
        PageNumber
        PageCount
    End Enum

    '**************************************************************
    '****             コントロール                             ****
    '**************************************************************
    ''' <summary>
    ''' Position and size are in inches, relative to the section.
    ''' </summary>
    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
    End Class

    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        ''' <summary>
        ''' When set, the control takes the field's value as text for every record.
        ''' </summary>
        Public Property DataField As String = ""
        ''' <summary>
        ''' A Format pattern applied to numeric values (sums, or a field holding a number).
        ''' </summary>
        Public Property OutputFormat As String = ""
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        Public Property SummaryType As SummaryType = SummaryType.None
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
        Friend mdecSum As Decimal
    End Class

    ''' <summary>
    ''' Drawn from (Left, Top) to (Left + Width, Top + Height).
    ''' </summary>
    Public Class Line
        Inherits ARControl
        Public Property LineWeight As Single = 1
    End Class

    '**************************************************************
    '****             セクション                               ****
    '**************************************************************
    Public Class Section
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        Public Property Name As String = ""
        Public Property Height As Single
        Public Property BackColor As Color = Color.Transparent
        ''' <summary>
        ''' In layout order.
        ''' </summary>
        Public ReadOnly Property Controls As New List(Of ARControl)

        ''' <summary>
        ''' The stand-in viewer shows no bookmarks.
        ''' </summary>
        Public Sub AddBookmark(ByVal text As String)
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        ''' <summary>
        ''' A new group starts when this field's value changes.
        ''' </summary>
        Public Property DataField As String = ""
        ''' <summary>
        ''' Printed again at the top of each page the group runs onto.
        ''' </summary>
        Public Property RepeatOnPage As Boolean
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Friend ReadOnly mList As New List(Of Section)

        Default Public ReadOnly Property Item(ByVal name As String) As Section
            Get
                For Each sec As Section In mList
                    If String.Equals(sec.Name, name, StringComparison.OrdinalIgnoreCase) Then Return sec
                Next
                Throw New ArgumentException("セクションがありません: " & name)
            End Get
        End Property
    End Class

    '**************************************************************
    '****             フィールド                               ****
    '**************************************************************
    Public Class Field
        Public Property Name As String = ""
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mDic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal name As String)
            If Not mDic.ContainsKey(name) Then mDic.Add(name, New Field With {.Name = name})
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                If Not mDic.ContainsKey(name) Then Throw New ArgumentException("フィールドがありません: " & name)
                Return mDic(name)
            End Get
        End Property

        Friend Function Contains(ByVal name As String) As Boolean
            Return mDic.ContainsKey(name)
        End Function
    End Class

    '**************************************************************
    '****             レポート                                 ****
    '**************************************************************
    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>
            ''' Set False to hand over a record; left True the report ends.
            ''' </summary>
            Public EOF As Boolean = True
        End Class

        ''' <summary>
        ''' Raised once by Run, before the first FetchData.
        ''' </summary>
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Raised for each record until eArgs.EOF is True.
        ''' </summary>
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public Property Document As New Document

        ' 用紙(インチ)
        Public Property PageWidth As Single = 11.69F
        Public Property PageHeight As Single = 8.27F
        Public Property MarginLeft As Single = 0.4F
        Public Property MarginRight As Single = 0.4F
        Public Property MarginTop As Single = 0.4F
        Public Property MarginBottom As Single = 0.4F

        ''' <summary>
        ''' Reads the layout embedded in t's assembly. The layout is XML:
        ''' &lt;Report PageWidth MarginLeft ...&gt; holding &lt;Section Type="PageHeader|GroupHeader|Detail|
        ''' GroupFooter|PageFooter" Name Height [DataField RepeatOnPage]&gt;, each holding its controls
        ''' in order: &lt;Label|TextBox Name Left Top Width Height [Text DataField OutputFormat
        ''' Align="Left|Center|Right" FontSize Bold Visible SummaryType SummaryRunning]/&gt; and
        ''' &lt;Line Name Left Top Width Height [LineWeight Visible]/&gt;. Sizes are in inches.
        ''' </summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal resourceName As String)
            Dim xmlDoc As New XmlDocument
            Using stm As Stream = t.Assembly.GetManifestResourceStream(resourceName)
                If stm Is Nothing Then Throw New FileNotFoundException("レイアウトがありません: " & resourceName)
                xmlDoc.Load(stm)
            End Using
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            PageWidth = AttrSng(xmlRoot, "PageWidth", PageWidth)
            PageHeight = AttrSng(xmlRoot, "PageHeight", PageHeight)
            MarginLeft = AttrSng(xmlRoot, "MarginLeft", MarginLeft)
            MarginRight = AttrSng(xmlRoot, "MarginRight", MarginRight)
            MarginTop = AttrSng(xmlRoot, "MarginTop", MarginTop)
            MarginBottom = AttrSng(xmlRoot, "MarginBottom", MarginBottom)

            Sections.mList.Clear()
            For Each xmlSec As XmlElement In xmlRoot.SelectNodes("Section")
                Dim sec As Section
                Select Case xmlSec.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader"
                        sec = New GroupHeader With {.DataField = xmlSec.GetAttribute("DataField"),
                                                    .RepeatOnPage = AttrBool(xmlSec, "RepeatOnPage", False)}
                    Case "Detail" : sec = New Detail
                    Case "GroupFooter" : sec = New GroupFooter
                    Case "PageFooter" : sec = New PageFooter
                    Case Else : Throw New InvalidDataException("セクションの種類が不正です: " & xmlSec.GetAttribute("Type"))
                End Select
                sec.Name = xmlSec.GetAttribute("Name")
                sec.Height = AttrSng(xmlSec, "Height", 0)
                For Each xmlCtl As XmlElement In xmlSec.ChildNodes.OfType(Of XmlElement)()
                    sec.Controls.Add(LoadControl(xmlCtl))
                Next
                Sections.mList.Add(sec)
            Next
        End Sub

        Private Function LoadControl(ByVal xmlCtl As XmlElement) As ARControl
            Dim ctl As ARControl
            Select Case xmlCtl.Name
                Case "Label" : ctl = New Label
                Case "TextBox"
                    Dim txt As New TextBox
                    If xmlCtl.HasAttribute("SummaryType") Then txt.SummaryType = CType([Enum].Parse(GetType(SummaryType), xmlCtl.GetAttribute("SummaryType")), SummaryType)
                    If xmlCtl.HasAttribute("SummaryRunning") Then txt.SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), xmlCtl.GetAttribute("SummaryRunning")), SummaryRunning)
                    ctl = txt
                Case "Line"
                    ctl = New Line With {.LineWeight = AttrSng(xmlCtl, "LineWeight", 1)}
                Case Else
                    Throw New InvalidDataException("コントロールの種類が不正です: " & xmlCtl.Name)
            End Select
            ctl.Name = xmlCtl.GetAttribute("Name")
            ctl.Left = AttrSng(xmlCtl, "Left", 0)
            ctl.Top = AttrSng(xmlCtl, "Top", 0)
            ctl.Width = AttrSng(xmlCtl, "Width", 0)
            ctl.Height = AttrSng(xmlCtl, "Height", 0)
            ctl.Visible = AttrBool(xmlCtl, "Visible", True)
            If TypeOf ctl Is TextControl Then
                With CType(ctl, TextControl)
                    .Text = xmlCtl.GetAttribute("Text")
                    .DataField = xmlCtl.GetAttribute("DataField")
                    .OutputFormat = xmlCtl.GetAttribute("OutputFormat")
                    .FontSize = AttrSng(xmlCtl, "FontSize", 9)
                    .Bold = AttrBool(xmlCtl, "Bold", False)
                    Select Case xmlCtl.GetAttribute("Align")
                        Case "Center" : .Alignment = StringAlignment.Center
                        Case "Right" : .Alignment = StringAlignment.Far
                        Case Else : .Alignment = StringAlignment.Near
                    End Select
                End With
            End If
            Return ctl
        End Function

        Private Shared Function AttrSng(ByVal xml As XmlElement, ByVal name As String, ByVal def As Single) As Single
            If Not xml.HasAttribute(name) Then Return def
            Return Single.Parse(xml.GetAttribute(name), Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function AttrBool(ByVal xml As XmlElement, ByVal name As String, ByVal def As Boolean) As Boolean
            If Not xml.HasAttribute(name) Then Return def
            Return Boolean.Parse(xml.GetAttribute(name))
        End Function

        '**************************************************************
        '****             実行                                     ****
        '**************************************************************
        ''' <summary>
        ''' Raises DataInitialize, then FetchData until EOF. Each record is bound to the controls
        ''' (DataField), a group header starts each run of equal group keys and a group footer
        ''' ends it; every section is laid out as it stands right after its Format event.
        ''' </summary>
        Public Sub Run()
            Document = New Document With {.PageWidth = PageWidth, .PageHeight = PageHeight}
            Dim secGH As GroupHeader = FindSection(Of GroupHeader)()
            Dim secDetail As Detail = FindSection(Of Detail)()
            Dim secGF As GroupFooter = FindSection(Of GroupFooter)()
            Dim builder As New PageBuilder(Me)
            Dim blnGroup As Boolean = False
            Dim objKey As Object = Nothing

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            BindFields()
            Do
                Dim eArgs As New FetchEventArgs
                RaiseEvent FetchData(Me, eArgs)
                If eArgs.EOF Then Exit Do

                Dim objNewKey As Object = Nothing
                If secGH IsNot Nothing AndAlso Fields.Contains(secGH.DataField) Then objNewKey = Fields(secGH.DataField).Value
                ' グループ切替：前グループのフッター
                If blnGroup AndAlso Not Object.Equals(objNewKey, objKey) Then
                    builder.PlaceSection(secGF, False)
                    blnGroup = False
                End If

                BindFields()

                If Not blnGroup Then
                    ResetSums()
                    builder.PlaceSection(secGH, True)
                    objKey = objNewKey
                    blnGroup = True
                End If
                AddSums()
                builder.PlaceSection(secDetail, False)
            Loop
            If blnGroup Then builder.PlaceSection(secGF, False)
            builder.Finish()
        End Sub

        Friend Function FindSection(Of T As Section)() As T
            Return Sections.mList.OfType(Of T)().FirstOrDefault()
        End Function

        Private Iterator Function AllTextControls() As IEnumerable(Of TextControl)
            For Each sec As Section In Sections.mList
                For Each ctl As TextControl In sec.Controls.OfType(Of TextControl)()
                    Yield ctl
                Next
            Next
        End Function

        ''' <summary>
        ''' Every control with a DataField takes the field's value as text (summary boxes keep
        ''' their sums).
        ''' </summary>
        Private Sub BindFields()
            For Each ctl As TextControl In AllTextControls()
                If ctl.DataField = "" OrElse Not Fields.Contains(ctl.DataField) Then Continue For
                If TypeOf ctl Is TextBox AndAlso CType(ctl, TextBox).SummaryType <> SummaryType.None Then Continue For
                ctl.Text = ValueText(Fields(ctl.DataField).Value, ctl.OutputFormat)
            Next
        End Sub

        Private Shared Function ValueText(ByVal objValue As Object, ByVal strFormat As String) As String
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
            If strFormat <> "" AndAlso Not TypeOf objValue Is String AndAlso IsNumeric(objValue) Then Return Format(objValue, strFormat)
            Return CStr(objValue)
        End Function

        Private Iterator Function SumBoxes() As IEnumerable(Of TextBox)
            For Each ctl As TextControl In AllTextControls()
                If TypeOf ctl Is TextBox AndAlso CType(ctl, TextBox).SummaryType = SummaryType.SubTotal Then Yield CType(ctl, TextBox)
            Next
        End Function

        ''' <summary>
        ''' At a group start: group sums start again, running sums (SummaryRunning.All) go on.
        ''' </summary>
        Private Sub ResetSums()
            For Each txt As TextBox In SumBoxes()
                If txt.SummaryRunning <> SummaryRunning.All Then txt.mdecSum = 0
            Next
        End Sub

        ''' <summary>
        ''' Field values may be formatted text such as "1,234"; empty counts as 0.
        ''' </summary>
        Private Sub AddSums()
            For Each txt As TextBox In SumBoxes()
                If Not Fields.Contains(txt.DataField) Then Continue For
                Dim objValue As Object = Fields(txt.DataField).Value
                If objValue Is Nothing OrElse IsDBNull(objValue) OrElse CStr(objValue).Trim = "" Then Continue For
                txt.mdecSum += CDec(objValue)
            Next
        End Sub

        ''' <summary>
        ''' Puts the current sums into the section's sum boxes before its Format event.
        ''' </summary>
        Friend Shared Sub ShowSums(ByVal sec As Section)
            For Each txt As TextBox In sec.Controls.OfType(Of TextBox)()
                If txt.SummaryType <> SummaryType.SubTotal Then Continue For
                If txt.OutputFormat = "" Then
                    txt.Text = txt.mdecSum.ToString()
                Else
                    txt.Text = Format(txt.mdecSum, txt.OutputFormat)
                End If
            Next
        End Sub
    End Class

    '**************************************************************
    '****             ページ割付け                             ****
    '**************************************************************
    ''' <summary>
    ''' Lays formatted sections onto pages: the page header at the top of each page, the page
    ''' footer at the bottom, and a new page when the next section does not fit.
    ''' </summary>
    Friend Class PageBuilder
        Private ReadOnly mReport As ActiveReport
        Private mPage As Page
        Private mY As Single
        Private mRepeat As List(Of PageItem)
        Private mRepeatHeight As Single
        ' 本文の開始位置(ページヘッダーの下)
        Private mTopOfBody As Single

        Public Sub New(ByVal rpt As ActiveReport)
            mReport = rpt
        End Sub

        Private ReadOnly Property Bottom As Single
            Get
                Dim secPF As PageFooter = mReport.FindSection(Of PageFooter)()
                Return mReport.PageHeight - mReport.MarginBottom - If(secPF Is Nothing, 0, secPF.Height)
            End Get
        End Property

        ''' <summary>
        ''' Formats sec and adds it at the current position. blnGroupHeader marks a group header,
        ''' kept for repeating on the following pages; a group footer ends that.
        ''' </summary>
        Public Sub PlaceSection(ByVal sec As Section, ByVal blnGroupHeader As Boolean)
            If sec Is Nothing Then Exit Sub
            If blnGroupHeader Then mRepeat = Nothing
            ActiveReport.ShowSums(sec)
            sec.RaiseFormat()
            Dim lstItems As List(Of PageItem) = Snapshot(sec)
            ' 入りきらなければ改ページ(空のページには大きくても置く)
            If mPage Is Nothing OrElse (mY + sec.Height > Bottom AndAlso mY > mTopOfBody) Then
                If mPage IsNot Nothing Then EndPage()
                NewPage()
            End If
            AddItems(lstItems, mY)
            mY += sec.Height
            If blnGroupHeader AndAlso CType(sec, GroupHeader).RepeatOnPage Then
                mRepeat = lstItems
                mRepeatHeight = sec.Height
            ElseIf TypeOf sec Is GroupFooter Then
                mRepeat = Nothing
            End If
        End Sub

        Private Sub NewPage()
            mPage = New Page With {.Width = mReport.PageWidth, .Height = mReport.PageHeight}
            mReport.Document.Pages.Add(mPage)
            mY = mReport.MarginTop
            Dim secPH As PageHeader = mReport.FindSection(Of PageHeader)()
            If secPH IsNot Nothing Then
                secPH.RaiseFormat()
                AddItems(Snapshot(secPH), mY)
                mY += secPH.Height
            End If
            If mRepeat IsNot Nothing Then
                AddItems(mRepeat, mY)
                mY += mRepeatHeight
            End If
            mTopOfBody = mY
        End Sub

        Private Sub EndPage()
            Dim secPF As PageFooter = mReport.FindSection(Of PageFooter)()
            If secPF Is Nothing Then Exit Sub
            secPF.RaiseFormat()
            AddItems(Snapshot(secPF), mReport.PageHeight - mReport.MarginBottom - secPF.Height)
        End Sub

        ''' <summary>
        ''' Ends the last page (an empty report still gets one) and fills the page number boxes.
        ''' </summary>
        Public Sub Finish()
            If mPage Is Nothing Then NewPage()
            EndPage()
            Dim lstPages As List(Of Page) = mReport.Document.Pages
            For intP As Integer = 0 To lstPages.Count - 1
                For Each itm As PageItem In lstPages(intP).Items
                    Dim intNo As Integer
                    Select Case itm.PageSummary
                        Case SummaryType.PageNumber : intNo = intP + 1
                        Case SummaryType.PageCount : intNo = lstPages.Count
                        Case Else : Continue For
                    End Select
                    itm.Text = If(itm.OutputFormat = "", intNo.ToString(), Format(intNo, itm.OutputFormat))
                Next
            Next
        End Sub

        ''' <summary>
        ''' The section as it stands now: background, then its visible controls (positions
        ''' relative to the section).
        ''' </summary>
        Private Function Snapshot(ByVal sec As Section) As List(Of PageItem)
            Dim lstItems As New List(Of PageItem)
            If sec.BackColor.A <> 0 Then
                lstItems.Add(New PageItem With {.Kind = "Box", .Section = sec.Name, .Name = sec.Name, .Left = 0, .Top = 0,
                                                .Width = mReport.PageWidth - mReport.MarginLeft - mReport.MarginRight,
                                                .Height = sec.Height, .Color = sec.BackColor})
            End If
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim itm As New PageItem With {.Section = sec.Name, .Name = ctl.Name, .Left = ctl.Left, .Top = ctl.Top,
                                              .Width = ctl.Width, .Height = ctl.Height}
                If TypeOf ctl Is Line Then
                    itm.Kind = "Line"
                    itm.LineWeight = CType(ctl, Line).LineWeight
                Else
                    Dim txt As TextControl = CType(ctl, TextControl)
                    itm.Kind = "Text"
                    itm.Text = txt.Text
                    itm.Alignment = txt.Alignment
                    itm.FontSize = txt.FontSize
                    itm.Bold = txt.Bold
                    itm.OutputFormat = txt.OutputFormat
                    If TypeOf ctl Is TextBox Then
                        Select Case CType(ctl, TextBox).SummaryType
                            Case SummaryType.PageNumber, SummaryType.PageCount
                                itm.PageSummary = CType(ctl, TextBox).SummaryType
                        End Select
                    End If
                End If
                lstItems.Add(itm)
            Next
            Return lstItems
        End Function

        Private Sub AddItems(ByVal lstItems As List(Of PageItem), ByVal sngY As Single)
            For Each itm As PageItem In lstItems
                Dim itmPage As PageItem = itm.Copy()
                itmPage.Left += mReport.MarginLeft
                itmPage.Top += sngY
                mPage.Items.Add(itmPage)
            Next
        End Sub
    End Class

End Namespace

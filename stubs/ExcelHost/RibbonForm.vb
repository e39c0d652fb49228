' Stands for Excel's window with its ribbon: the tabs, groups and buttons of the customization's
' ribbon XML (GetCustomUI) shown as a TabControl of group boxes holding buttons, each wired to the
' callbacks it names on the ribbon object (onAction, getLabel, getVisible, getEnabled, getImage).
' As on Office's ribbon, a large button takes a column of its group and small ones (a 16-pixel
' image beside the label) stack three to a column, so that a tab's groups fit the window's width.
' As IRibbonUI, Invalidate reads the get callbacks again and ActivateTab selects a tab. The window
' closes when the customization's workbook is closed.

Public Class RibbonForm
    Inherits Form
    Implements Global.Microsoft.Office.Core.IRibbonUI

    Private m_objApplication As Excel.Application
    Private m_objRibbon As Object
    Private m_objAddIn As Excel.Workbook
    Private m_xCustomUI As XElement
    Private m_lstTabPages As New List(Of TabPage)
    Private m_dicElements As New Dictionary(Of Control, XElement)
    Private WithEvents tabRibbon As New TabControl With {.Name = "tabRibbon", .Dock = DockStyle.Top, .Height = 150}
    Private WithEvents tmrAddIn As New Timer With {.Interval = 250}
    Private m_lstShown As New HashSet(Of Control)
    Private Const SMALL_BUTTON_HEIGHT As Integer = 24

    Public Sub New(ByVal objApplication As Excel.Application, ByVal objRibbon As Object, ByVal objAddIn As Excel.Workbook)
        Dim xNamespace As XNamespace
        Dim pnlGroups As FlowLayoutPanel
        Dim pnlButtons As Panel

        m_objApplication = objApplication
        m_objRibbon = objRibbon
        m_objAddIn = objAddIn
        Me.Name = "RibbonForm"
        Me.Text = objApplication.Caption & If(objApplication.ActiveWorkbook Is Nothing, "", " - " & objApplication.ActiveWorkbook.Name)
        Me.Size = New Size(1200, 300)
        Me.Controls.Add(tabRibbon)
        tmrAddIn.Enabled = (m_objAddIn IsNot Nothing)
        If m_objRibbon Is Nothing Then Exit Sub

        m_xCustomUI = XElement.Parse(CStr(CallByName(m_objRibbon, "GetCustomUI", CallType.Method, "Microsoft.Excel.Workbook")))
        xNamespace = m_xCustomUI.Name.Namespace
        For Each xTab As XElement In m_xCustomUI.Descendants(xNamespace + "tab")
            Dim objPage As New TabPage With {.Name = ControlId(xTab)}
            pnlGroups = New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
            objPage.Controls.Add(pnlGroups)
            m_lstTabPages.Add(objPage)
            m_dicElements.Add(objPage, xTab)
            For Each xGroup As XElement In xTab.Elements(xNamespace + "group")
                Dim grpGroup As New GroupBox With {.Name = ControlId(xGroup)}
                pnlButtons = New Panel With {.Location = New Point(3, 16)}
                grpGroup.Controls.Add(pnlButtons)
                pnlGroups.Controls.Add(grpGroup)
                m_dicElements.Add(grpGroup, xGroup)
                For Each xButton As XElement In xGroup.Elements(xNamespace + "button")
                    Dim cmdButton As New Button With {.Name = ControlId(xButton), .TextImageRelation = If(xButton.@size = "large", TextImageRelation.ImageAboveText, TextImageRelation.ImageBeforeText)}
                    AddHandler cmdButton.Click, Sub(sender, e) Callback(m_dicElements(DirectCast(sender, Control)), "onAction", Nothing)
                    pnlButtons.Controls.Add(cmdButton)
                    m_dicElements.Add(cmdButton, xButton)
                Next
            Next
        Next

        ' The ribbon is built with its callbacks read, then the customization's onLoad gets it.
        RefreshRibbon()
        If m_xCustomUI.@onLoad IsNot Nothing Then CallRibbon(m_xCustomUI.@onLoad, New Object() {Me}, Nothing)
    End Sub

    Private Sub tmrAddIn_Tick(sender As Object, e As EventArgs) Handles tmrAddIn.Tick
        If Not m_objApplication.Workbooks.Cast(Of Excel.Workbook).Contains(m_objAddIn) Then Close()
    End Sub

    ''' <summary>
    ''' Reads every get callback (or the fixed attribute) again; a tab hidden by getVisible leaves the
    ''' tab strip and comes back in its place.
    ''' </summary>
    Private Sub RefreshRibbon()
        Dim lstVisible As New List(Of TabPage)
        Dim objSelected As TabPage = tabRibbon.SelectedTab

        For Each objPair As KeyValuePair(Of Control, XElement) In m_dicElements
            Dim xElement As XElement = objPair.Value
            objPair.Key.Text = CStr(Callback(xElement, "getLabel", If(xElement.@label, If(xElement.@idMso, "").Replace("Tab", ""))))
            objPair.Key.Enabled = CBool(Callback(xElement, "getEnabled", True))
            If TypeOf objPair.Key Is Button Then DirectCast(objPair.Key, Button).Image = ButtonImage(xElement, CType(Callback(xElement, "getImage", Nothing), Image))
            If TypeOf objPair.Key Is TabPage Then
                If CBool(Callback(xElement, "getVisible", True)) Then lstVisible.Add(DirectCast(objPair.Key, TabPage))
            Else
                ' Visible reads False while the tab is not shown: the layout goes by what the callback said.
                If CBool(Callback(xElement, "getVisible", True)) Then m_lstShown.Add(objPair.Key) Else m_lstShown.Remove(objPair.Key)
                objPair.Key.Visible = m_lstShown.Contains(objPair.Key)
            End If
        Next
        For Each pnlButtons As Panel In m_dicElements.Keys.OfType(Of GroupBox).Select(Function(x) x.Controls(0))
            LayOutButtons(pnlButtons)
        Next

        If Not lstVisible.SequenceEqual(tabRibbon.TabPages.Cast(Of TabPage)) Then
            ' The clicked button's focus leaves the pages first: Mono's TabControl fails when a page
            ' holding the focus is removed.
            Me.ActiveControl = tabRibbon
            tabRibbon.TabPages.Clear()
            tabRibbon.TabPages.AddRange(lstVisible.ToArray)
            If lstVisible.Contains(objSelected) Then tabRibbon.SelectedTab = objSelected
        End If
    End Sub

    ''' <summary>
    ''' A small button's image at Office's small size, 16 pixels.
    ''' </summary>
    Private Shared Function ButtonImage(ByVal xButton As XElement, ByVal objImage As Image) As Image
        If objImage Is Nothing OrElse xButton.@size = "large" Then Return objImage
        Return New Bitmap(objImage, 16, 16)
    End Function

    ''' <summary>
    ''' Places a group's shown buttons in columns, as Office's ribbon does: a large button takes a
    ''' column of its own, small buttons stack three to a column. The group takes the buttons' width.
    ''' </summary>
    Private Sub LayOutButtons(ByVal pnlButtons As Panel)
        Dim intX As Integer = 0
        Dim intRow As Integer = 0
        Dim intColumnWidth As Integer = 0

        For Each cmdButton As Button In pnlButtons.Controls.OfType(Of Button).Where(AddressOf m_lstShown.Contains)
            Dim bolLarge As Boolean = (m_dicElements(cmdButton).@size = "large")
            If intRow > 0 AndAlso (bolLarge OrElse intRow = 3) Then
                intX += intColumnWidth + 3
                intRow = 0
                intColumnWidth = 0
            End If
            ' The label's width, and a small button's image beside it (Mono's PreferredSize leaves the image out).
            cmdButton.Size = New Size(TextRenderer.MeasureText(cmdButton.Text, cmdButton.Font).Width + 16 + If(bolLarge OrElse cmdButton.Image Is Nothing, 0, 20),
                                      If(bolLarge, 3 * SMALL_BUTTON_HEIGHT + 6, SMALL_BUTTON_HEIGHT))
            cmdButton.Location = New Point(intX, intRow * (SMALL_BUTTON_HEIGHT + 3))
            intColumnWidth = Math.Max(intColumnWidth, cmdButton.Width)
            intRow = If(bolLarge, 3, intRow + 1)
        Next
        pnlButtons.Size = New Size(intX + intColumnWidth, 3 * SMALL_BUTTON_HEIGHT + 6)
        pnlButtons.Parent.Size = New Size(pnlButtons.Width + 6, pnlButtons.Height + 22)
    End Sub

    ''' <summary>
    ''' Calls the ribbon's method the attribute names with the control; without the attribute, or
    ''' when the callback fails (reported on the error output, as Office reports add-in errors),
    ''' gives objDefault.
    ''' </summary>
    Private Function Callback(ByVal xElement As XElement, ByVal strAttribute As String, ByVal objDefault As Object) As Object
        Dim strMethod As String = xElement.Attribute(strAttribute)?.Value
        If strMethod Is Nothing Then Return objDefault
        Return CallRibbon(strMethod, New Object() {New RibbonControl(ControlId(xElement), xElement.@tag)}, objDefault)
    End Function

    Private Function CallRibbon(ByVal strMethod As String, ByVal objArgs() As Object, ByVal objDefault As Object) As Object
        Try
            Return m_objRibbon.GetType.GetMethod(strMethod).Invoke(m_objRibbon, objArgs)
        Catch ex As Exception
            Console.Error.WriteLine(strMethod & ": " & If(ex.InnerException, ex).ToString)
            Return objDefault
        End Try
    End Function

    Private Shared Function ControlId(ByVal xElement As XElement) As String
        Return If(xElement.@id, xElement.@idMso)
    End Function

#Region "IRibbonUI"

    Public Sub Invalidate() Implements Global.Microsoft.Office.Core.IRibbonUI.Invalidate
        If InvokeRequired Then
            Invoke(New Action(AddressOf RefreshRibbon))
        Else
            RefreshRibbon()
        End If
    End Sub

    ''' <summary>
    ''' Selects the tab when it is shown; a hidden or unknown tab changes nothing.
    ''' </summary>
    Public Sub ActivateTab(ByVal ControlID As String) Implements Global.Microsoft.Office.Core.IRibbonUI.ActivateTab
        If InvokeRequired Then
            Invoke(New Action(Of String)(AddressOf ActivateTab), ControlID)
        ElseIf tabRibbon.TabPages.ContainsKey(ControlID) Then
            tabRibbon.SelectedTab = tabRibbon.TabPages(ControlID)
        End If
    End Sub

    Public Sub ActivateTabMso(ByVal ControlID As String) Implements Global.Microsoft.Office.Core.IRibbonUI.ActivateTabMso
        ActivateTab(ControlID)
    End Sub

#End Region

    ''' <summary>
    ''' The control a callback is called for.
    ''' </summary>
    Private Class RibbonControl
        Implements Global.Microsoft.Office.Core.IRibbonControl

        Private m_strId As String
        Private m_strTag As String

        Public Sub New(ByVal strId As String, ByVal strTag As String)
            m_strId = strId
            m_strTag = strTag
        End Sub

        Public ReadOnly Property Id As String Implements Global.Microsoft.Office.Core.IRibbonControl.Id
            Get
                Return m_strId
            End Get
        End Property

        Public ReadOnly Property Tag As String Implements Global.Microsoft.Office.Core.IRibbonControl.Tag
            Get
                Return m_strTag
            End Get
        End Property

    End Class

End Class

' Shows each test in a MosDataSet as a thumbnail button and raises TestSelected when the user
' picks a mode from a button's context menu. Setting DataSource stores the dataset and calls
' BindData. BindData lays the buttons out as one flat list, or as captioned sections when
' SettingUtility.Instance.TestParts has entries. Each button gets its own context menu, and each
' menu item is mapped through _menuTestContent to a test content built from the dataset and the
' row's Id. Clicking an item looks up that content, hides the menu and raises TestSelected with
' it.
Option Strict On

Imports System.ComponentModel
Public Class TestPanel

    ''' <summary>
    ''' Filled in NewContextMenuStrip, one entry per menu item, and read in ModeMenuItem_Clicked to
    ''' find what the clicked item starts.
    ''' </summary>
    Private _menuTestContent As New Dictionary(Of FlatMenuItem, ITestContent)
    Private _dataSource As MosDataSet
    ''' <summary>
    ''' Gets one entry each time NewPreviewButton builds a button.
    ''' </summary>
    Private _buttonDataRow As New Dictionary(Of PreviewButton, MosDataSet.TestRow)

    Public Property DataSource() As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            ' The field must be set before BindData runs, because NewContextMenuStrip passes
            ' _dataSource into each test content; binding first would give them the previous
            ' dataset.
            _dataSource = value
            BindData(value)
        End Set
    End Property

    ''' <summary>
    ''' Only Large and Small are keys, so the indexer throws KeyNotFoundException for any other
    ''' ThumbnailNumberMode. The sizes give the button size and the height of each section row.
    ''' </summary>
    Private Property ThumbnailSizes As Dictionary(Of SettingUtility.ThumbnailNumberModes, Size) =
       New Dictionary(Of SettingUtility.ThumbnailNumberModes, Size) From {
           {
               SettingUtility.ThumbnailNumberModes.Large,
               New Size(220, 217)
           },
           {
               SettingUtility.ThumbnailNumberModes.Small,
               New Size(170, 167)
           }
       }

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BindData(source As MosDataSet)
        ' A Nothing source does nothing, and the controls already in the panel stay.
        If source Is Nothing Then
            Return
        End If

        ' Null or empty TestParts selects the flat list, which clears the panel first so a rebind
        ' replaces the buttons. The parts path returns early when any control exists, so a second
        ' bind with parts keeps the first layout.
        If SettingUtility.Instance.TestParts Is Nothing OrElse Not SettingUtility.Instance.TestParts.Any() Then
            TestListFlowLayoutPanel.Controls.Clear()
            BindDataNormal(source)
        Else
            BindDataWithParts(source, SettingUtility.Instance.TestParts)
        End If
    End Sub

    Private Sub BindDataNormal(source As MosDataSet)

        ' An empty filter selects every row, sorted ascending by the Number column; rows numbered
        ' 3, 1, 2 appear as 1, 2, 3.
        For Each testRow As MosDataSet.TestRow In source.Test.Select(String.Empty, source.Test.NumberColumn.ColumnName)
            Dim thumbnailButton = NewPreviewButton(testRow)

            ' Random tests share one thumbnail resource; the others use a name built from Number,
            ' so Number 5 gives "test5_thumbnail".
            If testRow.IsRandomTest Then
                thumbnailButton.Image = AssemblyUtility.GetResourceBitmap("random_thumbnail", Nothing)
            Else
                thumbnailButton.Image = AssemblyUtility.GetResourceBitmap(String.Format("test{0}_thumbnail", testRow.Number), Nothing)
            End If

            thumbnailButton.Text = testRow.Name

            TestListFlowLayoutPanel.Controls.Add(thumbnailButton)
        Next

    End Sub

    Private Sub BindDataWithParts(source As MosDataSet, testParts As List(Of PartSettings.TestPart))
        If TestListFlowLayoutPanel.Controls.Count <> 0 Then
            Return
        End If

        ' Each caption, divider and row panel stacks vertically, while the buttons inside a row
        ' panel flow left to right.
        TestListFlowLayoutPanel.FlowDirection = FlowDirection.TopDown

        For Each testPart As PartSettings.TestPart In testParts

            Dim captionLabel As New Label With {.Text = testPart.Caption}
            captionLabel.Font = New Drawing.Font(captionLabel.Font.Name, 16, FontStyle.Bold)
            captionLabel.AutoSize = False
            captionLabel.Width = TestListFlowLayoutPanel.Width - TestListFlowLayoutPanel.Margin.Left - TestListFlowLayoutPanel.Margin.Right
            captionLabel.Height = 28
            captionLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            captionLabel.ForeColor = Color.FromArgb(255, 64, 64, 64)

            TestListFlowLayoutPanel.Controls.Add(captionLabel)

            ' An empty label two pixels high with a Fixed3D border draws a horizontal divider
            ' under the caption.
            Dim line As New Label With {
                .Text = String.Empty,
                .AutoSize = False,
                .Width = TestListFlowLayoutPanel.Width - TestListFlowLayoutPanel.Margin.Left - TestListFlowLayoutPanel.Margin.Right,
                .Height = 2,
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right,
                .BorderStyle = BorderStyle.Fixed3D
            }
            TestListFlowLayoutPanel.Controls.Add(line)

            Dim testFlowLayoutPanel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.LeftToRight}
            testFlowLayoutPanel.Width = TestListFlowLayoutPanel.Width - TestListFlowLayoutPanel.Margin.Left - TestListFlowLayoutPanel.Margin.Right
            testFlowLayoutPanel.AutoSize = False
            ' The height is one thumbnail plus the outer panel's top and bottom margins, so each
            ' part shows a single row. In Large mode with margins of 3 and 3 this gives 217 + 6 =
            ' 223.
            testFlowLayoutPanel.Height =
                ThumbnailSizes(SettingUtility.Instance.ThumbnailNumberMode).Height + TestListFlowLayoutPanel.Margin.Top + TestListFlowLayoutPanel.Margin.Bottom
            TestListFlowLayoutPanel.Controls.Add(testFlowLayoutPanel)

            For Each test As Zalrovan.Mos.Mos2021.Core.PartSettings.Test In testPart.Tests

                ' Ids that have no row in the dataset are skipped without notice.
                Dim testRow = source.Test.FindById(test.Id)
                If testRow Is Nothing Then
                    Continue For
                End If

                ' The button is built before the random-test check, so a random test in a part
                ' still gets a context menu and map entries although its button is never added.
                Dim thumbnailButton = NewPreviewButton(testRow)
                If testRow.IsRandomTest Then
                    Continue For
                End If

                thumbnailButton.Image = AssemblyUtility.GetResourceBitmap(String.Format("test{0}_thumbnail", testRow.Number), Nothing)
                thumbnailButton.Text = testRow.Name
                testFlowLayoutPanel.Controls.Add(thumbnailButton)
            Next

        Next
    End Sub

    Private Function NewPreviewButton(testRow As MosDataSet.TestRow) As PreviewButton
        Dim thumbnailButton As New PreviewButton
        ' The mode is read when the button is created, so later mode changes do not resize
        ' existing buttons.
        thumbnailButton.Size = ThumbnailSizes(SettingUtility.Instance.ThumbnailNumberMode)
        thumbnailButton.Padding = New Padding(10, 10, 10, 50)
        thumbnailButton.MouseOverBackColor = AssemblyUtility.GetBaseSubColorForWhite()
        thumbnailButton.Cursor = System.Windows.Forms.Cursors.Hand
        thumbnailButton.ContextMenuStrip = NewContextMenuStrip(testRow)
        thumbnailButton.TabStop = True
        _buttonDataRow.Add(thumbnailButton, testRow)
        Return thumbnailButton
    End Function

    Private Function NewContextMenuStrip(ByVal testRow As MosDataSet.TestRow) As ContextMenuStrip
        Dim ctxMenu As New ContextMenuStrip
        With ctxMenu
            .ShowImageMargin = False
            .ShowCheckMargin = False
            .ShowItemToolTips = False
            .AutoSize = False
            .AutoClose = True
            .Margin = Padding.Empty
            .Padding = Padding.Empty
        End With

        ' A random test gets one item, which starts a RealTestContent under the random-mode text.
        ' Every other test gets a Practice item and a Real item.
        If testRow.IsRandomTest Then
            Dim item As New FlatMenuItem(FlatMenuControl.NewStandardFlatMenuControl)
            With item
                .Margin = New Padding(0, 4, 0, 0)
                .Padding = New Padding(0, 4, 0, 0)
                AddHandler .Click, AddressOf ModeMenuItem_Clicked
            End With
            With CType(item.Control, FlatMenuControl)
                .Text = My.Resources.RandamModeName
                .Image = My.Resources.PracticeModeIcon
                .Description = AssemblyUtility.GetResourceText(ResourceNames.ModeForm_RandamLabel_Text)
            End With
            _menuTestContent.Add(item, New RealTestContent(_dataSource, testRow.Id))
            ctxMenu.Items.Add(item)

            ' These first values are overwritten by the next two lines. The final width adds the
            ' TestPanel's own Padding (Me.Padding, not the menu's), the item margins and 16. For
            ' an item 200 wide and zero panel padding that gives 216. For an item 40 high it gives
            ' 40 + 4 + 3 = 47.
            ctxMenu.Width = (item.Width + 16)
            ctxMenu.Height = (item.Height + 3)
            ctxMenu.Width = (item.Width + Me.Padding.Left + Me.Padding.Right + item.Margin.Left + item.Margin.Right + 16)
            ctxMenu.Height = (item.Height + Me.Padding.Top + Me.Padding.Bottom + item.Margin.Top + item.Margin.Bottom + 3)
        Else
            Dim item As New FlatMenuItem(FlatMenuControl.NewStandardFlatMenuControl)
            With item
                .Margin = New Padding(0, 4, 0, 0)
                .Padding = New Padding(0, 4, 0, 0)
                AddHandler .Click, AddressOf ModeMenuItem_Clicked
            End With
            With CType(item.Control, FlatMenuControl)
                .Text = My.Resources.PracticeModeName
                .Image = My.Resources.PracticeModeIcon
                .Description = AssemblyUtility.GetResourceText(ResourceNames.ModeForm_PracticeLabel_Text)
            End With
            _menuTestContent.Add(item, New PracticeTestContent(_dataSource, testRow.Id))
            ctxMenu.Items.Add(item)

            Dim realItem As New FlatMenuItem(FlatMenuControl.NewStandardFlatMenuControl)
            With realItem
                .Margin = New Padding(0, 4, 0, 4)
                .Padding = New Padding(0, 4, 0, 4)
                AddHandler .Click, AddressOf ModeMenuItem_Clicked
            End With
            With CType(realItem.Control, FlatMenuControl)
                .Text = My.Resources.RealModeName
                .Image = My.Resources.RealModeIcon
                .Description = AssemblyUtility.GetResourceText(ResourceNames.ModeForm_RealModeLabel_Text)
            End With
            _menuTestContent.Add(realItem, New RealTestContent(_dataSource, testRow.Id))
            ctxMenu.Items.Add(realItem)

            ' Again overwritten right after. The height sums both items plus all four vertical
            ' margins (0 + 4 + 4 + 4 = 12). Items 40 and 48 high with zero panel padding give 40 +
            ' 48 + 12 + 3 = 103.
            ctxMenu.Width = (item.Width + 16)
            ctxMenu.Height = (item.Height + realItem.Height + 3)
            ctxMenu.Width = (item.Width + Me.Padding.Left + Me.Padding.Right + item.Margin.Left + item.Margin.Right + realItem.Margin.Left + realItem.Margin.Right + 16)
            ctxMenu.Height = (item.Height + realItem.Height + Me.Padding.Top + Me.Padding.Bottom + item.Margin.Top + item.Margin.Bottom + realItem.Margin.Top + realItem.Margin.Bottom + 3)
        End If

        Return ctxMenu
    End Function

    ''' <summary>
    ''' Attached only to FlatMenuItems that were registered in _menuTestContent, so the cast and the
    ''' lookup find their entries.
    ''' </summary>
    Private Sub ModeMenuItem_Clicked(sender As Object, e As EventArgs)
        Dim clickedItem As FlatMenuItem = DirectCast(sender, FlatMenuItem)
        Dim testContent = _menuTestContent(clickedItem)
        Dim args As New TestSelectedEventArgs(testContent)

        ' The owning menu is hidden before the event is raised, so it is already closed when
        ' handlers run.
        clickedItem.GetCurrentParent.Hide()
        RaiseEvent TestSelected(Me, args)
    End Sub

    Public Event TestSelected(ByVal sender As Object, ByVal e As TestSelectedEventArgs)

    ''' <summary>
    ''' Carries the chosen test content; the content is set once by the constructor and exposed
    ''' read-only.
    ''' </summary>
    Public Class TestSelectedEventArgs
        Inherits EventArgs

        Private _testContent As ITestContent

        Public ReadOnly Property TestContent() As ITestContent
            Get
                Return _testContent
            End Get
        End Property

        Sub New(content As ITestContent)
            _testContent = content
        End Sub
    End Class

End Class

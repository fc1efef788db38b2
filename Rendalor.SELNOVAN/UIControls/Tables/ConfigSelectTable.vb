' Shows a list of ConfigRow items as a three-column grid (configure button, name label, enable
' check box) under a title row, and lets the user select a row and tick rows on or off. Callers
' fill the list from ConfigRows, set Title and call DrawTable, which rebuilds the grid controls
' and then sizes columns and rows; Refresh and resizing repeat only the sizing. Grid row 0 is the
' title, so grid row n maps to list item n - 1, and the selection uses grid numbering with 0
' meaning none. Check box changes are written back to the rows, clicks raise RowSelected, and
' disabled rows show their tooltip text on hover.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace UIControls.Tables
Public Class ConfigSelectTable

    Const DEFAULT_FONT = "Tahoma"

    Private mTitle As String ' The title above the first parameter text
    Private mRows As List(Of ConfigRow) ' List of the table rows

    Private mSelected As Boolean = False ' Has a row been selected
    ''' <summary>
    ''' Grid row number, so 1 is the first ConfigRow; 0 while nothing is selected.
    ''' </summary>
    Private mSelectedRow As Integer ' The number of the selected row
    ''' <summary>
    ''' Set by SizeColumnsAndRows to the drawn row height plus 3, and used by the tooltip handler to
    ''' turn a mouse Y position into a row.
    ''' </summary>
    Private mRowHeight As Integer ' The height of a row

    Private mHighLightSelected As Boolean = True ' Whether to highlight the selected row. Default is true
    Private mHighLightHover As Boolean = False ' Whether the row should be highlighted when the cursor hovers over the row.

    ''' <summary>
    ''' Shown only over disabled rows; the flag and row number below stop it being re-shown on every
    ''' mouse move.
    ''' </summary>
    Private mDisabledRowToolTip As New ToolTip
    Private mDisabledRowToolTipIsShown As Boolean = False
    Private mToolTipRow As Integer = 0

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Specify the event to be fired when a row is selected
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Event RowSelected(ByVal sender As System.Object, ByVal row As Integer)

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Defines whether to highlight a row when the cursor hovers over it
    ' Defaults to false
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property HighLightHover() As Boolean ' Whether the row should be highlighted when the cursor hovers over the row.
        Get
            Return mHighLightHover
        End Get
        Set(ByVal highlight As Boolean)
            mHighLightHover = highlight
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Defines whether to highlight a row when it is selected
    ' Defaults to true
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property HighLightSelected() As Boolean
        Get
            Return mHighLightSelected
        End Get
        Set(ByVal highlight As Boolean)
            mHighLightSelected = highlight
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns the number of the selected row
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property SelectedRow() As Integer
        Get
            Return mSelectedRow
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns the list of parameters
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property ConfigRows() As List(Of ConfigRow)
        Get
            ' This is the live list, so callers add rows here before calling DrawTable. Clear
            ' replaces it with a new list, so a reference taken before Clear no longer feeds the
            ' table.
            Return mRows
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns a specific parameter from the list of parameters
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Default Public ReadOnly Property ConfigRow(ByVal index As Integer) As ConfigRow
        Get
            ' The index is into the list, which is one less than the grid row number.
            Return mRows(index)
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns a the selected parameter from the list of parameters
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property SelectedConfigRow() As ConfigRow
        Get
            If mSelected = True Then
                ' Converts the 1-based grid row into the 0-based list index.
                Return mRows(mSelectedRow - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns or sets the title displayed above the first parameter
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal value As String)
            mTitle = value
            ' The title label only exists once the table has been drawn; before that the value is
            ' just stored and used when CreateTitleRow builds the label.
            Dim titleLabel As Control = TableLayoutPanel.Controls("NameTitle")
            If Not titleLabel Is Nothing Then
                titleLabel.Text = value
            End If
        End Set
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Call SetDefaultFont()
        ' Clear ends in Refresh, which sizes the panel and sets mRowHeight before any mouse
        ' handler can use it.
        Call Clear()

        ' Tooltips for disabled rows are driven from the panel's own mouse events rather than from
        ' the row controls.
        AddHandler Me.TableLayoutPanel.MouseMove, AddressOf DisplayToolTipHandler
        AddHandler Me.TableLayoutPanel.MouseLeave, AddressOf HideToolTipHandler

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub HideToolTipHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        mDisabledRowToolTip.Hide(TableLayoutPanel)
        mDisabledRowToolTipIsShown = False
    End Sub
    Private Sub DisplayToolTipHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Below the last row no row is under the cursor. For example, with a 26-pixel row height
        ' and 4 grid rows, anything at Y 104 or more.
        If e.Y >= mRowHeight * TableLayoutPanel.RowCount Then
            mDisabledRowToolTip.Hide(TableLayoutPanel)
            mDisabledRowToolTipIsShown = False
            mToolTipRow = 0
            Exit Sub
        End If

        Dim row As Integer

        ' Integer division picks the row: with a 26-pixel row height, Y 60 gives grid row 2, which
        ' is list item 1.
        row = e.Y \ mRowHeight

        'Title row
        If row = 0 Then
            mDisabledRowToolTip.Hide(TableLayoutPanel)
            mDisabledRowToolTipIsShown = False
            mToolTipRow = 0
            Exit Sub
        End If


        ' Enabled rows never show this tooltip.
        If mRows(row - 1).Enabled = True Then
            mDisabledRowToolTip.Hide(TableLayoutPanel)
            mDisabledRowToolTipIsShown = False
            mToolTipRow = 0
            Exit Sub
        End If

        ' Moving straight from one disabled row to another hides the old tooltip so it is re-shown
        ' with the new row's title and text.
        If mDisabledRowToolTipIsShown = True AndAlso mToolTipRow <> row Then
            mDisabledRowToolTip.Hide(TableLayoutPanel)
            mDisabledRowToolTipIsShown = False
        End If

        If mDisabledRowToolTipIsShown = False Then

            mDisabledRowToolTip.ToolTipTitle = mRows(row - 1).Text
            Dim toolTipText As String = mRows(row - 1).ToolTipText
            Dim position As Point = TableLayoutPanel.PointToClient(Cursor.Position)
            ' Offset by the cursor height so the tooltip appears below the pointer rather than
            ' under it.
            mDisabledRowToolTip.Show(toolTipText, TableLayoutPanel, position.X, position.Y + Me.Cursor.Size.Height)
            mDisabledRowToolTipIsShown = True

            mToolTipRow = row
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Check for the existance of the default font and the set it as the 
    ' control font, if it exists. Otherwise leave as the default control font.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetDefaultFont()
        ' Uses the font only if it is installed, at 8.25 point regular; otherwise the control
        ' keeps its inherited font, which the row and title controls later copy.
        Using fonts As New Drawing.Text.InstalledFontCollection
            For Each family As FontFamily In fonts.Families
                If family.Name = DEFAULT_FONT Then
                    Me.Font = New Font(family.Name, 8.25!, FontStyle.Regular)
                    Exit For
                End If
            Next
        End Using
    End Sub

    Private Sub LayoutTable()
        Me.SuspendLayout()

        ' Resetting the row count to 0 lets CreateTitleRow and AddRow append rows by using the
        ' current count as the next row index.
        TableLayoutPanel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        TableLayoutPanel.RowStyles.Clear()
        TableLayoutPanel.RowCount = 0
        TableLayoutPanel.ColumnStyles.Clear()
        TableLayoutPanel.ColumnCount = 3
        ' Controls are disposed from the end because disposing a child removes it from the
        ' collection, which would shift the indexes of a forward loop.
        For ii As Integer = TableLayoutPanel.Controls.Count - 1 To 0 Step -1
            TableLayoutPanel.Controls(ii).Dispose()
        Next
        TableLayoutPanel.Controls.Clear()

        ' The title must come first so it takes grid row 0 and each ConfigRow lands on its list
        ' index plus 1.
        Call CreateTitleRow()

        For Each row As ConfigRow In mRows
            AddRow(row)
        Next

        Me.ResumeLayout()
    End Sub

    Private Sub SizeColumnsAndRows()
        Dim nameControl As Control
        Dim nameWidth As Single

        Dim configWidth As Single
        Dim checkEnableWidth As Single

        Me.SuspendLayout()

        ' Row heights
        Dim rowHeight As Integer = TextRenderer.MeasureText("Configure", Font).Height + 6
        ' Row height is the text height of the sample caption plus 6, plus a 3D border above and
        ' below: a 13-pixel text with 2-pixel borders gives 13 + 6 + 4 = 23.
        rowHeight += SystemInformation.Border3DSize.Height * 2

        ' Column widths
        ' Find the longest text label
        configWidth = 0
        ' Every button is measured, including hidden ones, so the first column fits the widest
        ' caption plus 20 pixels of margin.
        For Each tableControl As Control In TableLayoutPanel.Controls
            If TypeOf tableControl Is Button Then
                Dim width As Integer = TextRenderer.MeasureText(tableControl.Text, tableControl.Font).Width
                If width > configWidth Then configWidth = width
            End If
        Next
        configWidth = configWidth + 20


        ' The enable column is exactly as wide as its title text. The name column takes what is
        ' left of the control width after 12 pixels and the other two columns.
        nameControl = TableLayoutPanel.Controls("EnableTitle")
        checkEnableWidth = 0


        If Not nameControl Is Nothing Then
            checkEnableWidth = TextRenderer.MeasureText(nameControl.Text, nameControl.Font).Width
        End If

        nameWidth = Me.Width - 12 - configWidth - checkEnableWidth

        TableLayoutPanel.ColumnStyles.Clear()
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, configWidth))
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, nameWidth))
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, checkEnableWidth))

        TableLayoutPanel.RowStyles.Clear()
        ' All rows, the title included, get the same absolute height, which replaces the title
        ' height set in CreateTitleRow.
        For ii As Integer = 0 To TableLayoutPanel.RowCount - 1
            TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
        Next
        ' Extra 3 pixels for the two pixel double border top and bottom
        mRowHeight = rowHeight + 3

        ' Continuing the example, a 23-pixel row becomes mRowHeight 26, and 4 grid rows give a
        ' panel 4 * 26 + 3 = 107 pixels high.
        TableLayoutPanel.Size = New Size(Me.Width, TableLayoutPanel.RowCount * mRowHeight + 3)

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Provisional widths used until SizeColumnsAndRows replaces them with absolute sizes.
    ''' </summary>
    Private Sub CreateInitialColumnStyles()
        TableLayoutPanel.ColumnStyles.Clear()
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100.0!))
        TableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
    End Sub

    ''' <summary>
    ''' Builds the three controls for one ConfigRow, each disabled along with the row. Values are
    ''' copied at this point, so later property changes show only after DrawTable runs again.
    ''' </summary>
    Private Sub AddRow(ByVal row As ConfigRow)
        ' Configure Button
        Dim configureButton As New Button()
        configureButton.Dock = System.Windows.Forms.DockStyle.Fill
        configureButton.Text = row.ButtonText
        configureButton.Margin = New Padding(0)
        configureButton.Padding = New Padding(0)
        configureButton.Visible = row.ButtonVisible
        configureButton.Enabled = row.Enabled
        configureButton.Font = Me.Font

        ' Name label
        Dim nameLabel As New Label
        nameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        nameLabel.Text = row.Text
        nameLabel.BackColor = Color.LightYellow
        nameLabel.TextAlign = ContentAlignment.MiddleLeft
        nameLabel.Padding = New Padding(0)
        nameLabel.Margin = New Padding(0)
        nameLabel.Enabled = row.Enabled
        nameLabel.Font = Me.Font

        ' Checkbox
        Dim enableCheckBox As New CheckBox
        enableCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        enableCheckBox.Text = ""
        enableCheckBox.BackColor = Color.LightYellow
        enableCheckBox.CheckAlign = ContentAlignment.MiddleCenter
        enableCheckBox.Checked = row.Checked
        enableCheckBox.Padding = New Padding(0)
        enableCheckBox.Margin = New Padding(0)
        enableCheckBox.Enabled = row.Enabled
        enableCheckBox.Font = Me.Font

        ' Rows without a visible button get no hover highlight and cannot be selected by clicking.
        If row.ButtonVisible = True Then
            AddHandler configureButton.MouseEnter, AddressOf hoverRowEnter
            AddHandler nameLabel.MouseEnter, AddressOf hoverRowEnter
            AddHandler enableCheckBox.MouseEnter, AddressOf hoverRowEnter

            AddHandler configureButton.MouseLeave, AddressOf hoverRowLeave
            AddHandler nameLabel.MouseLeave, AddressOf hoverRowLeave
            AddHandler enableCheckBox.MouseLeave, AddressOf hoverRowLeave

            AddHandler nameLabel.Click, AddressOf SelectRowClick
            AddHandler enableCheckBox.Click, AddressOf SelectRowClick
            AddHandler configureButton.Click, AddressOf SelectRowClick
        End If

        ' Wired for every row so the check box state always flows back into the ConfigRow.
        AddHandler enableCheckBox.CheckedChanged, AddressOf SelectConfig

        ' Add controls to display
        Dim row_number As Integer = TableLayoutPanel.RowCount
        ' The row index is the count before adding, so the first data row goes to grid row 1,
        ' after the title.
        TableLayoutPanel.RowCount += 1
        TableLayoutPanel.Controls.Add(configureButton, 0, row_number)
        TableLayoutPanel.Controls.Add(nameLabel, 1, row_number)
        TableLayoutPanel.Controls.Add(enableCheckBox, 2, row_number)

    End Sub

    ''' <summary>
    ''' Column titles get fixed names so the Title setter and SizeColumnsAndRows can look them up in
    ''' the panel's Controls by key.
    ''' </summary>
    Private Function CreateColumnTitleLabel(ByVal titleName As String, ByVal labelName As String) As Label
        Dim columnLabel As New Label()

        columnLabel.Name = labelName
        columnLabel.Dock = System.Windows.Forms.DockStyle.Fill
        columnLabel.TextAlign = ContentAlignment.MiddleLeft
        columnLabel.Margin = New Padding(0)
        columnLabel.Padding = New Padding(0)
        columnLabel.Text = titleName
        columnLabel.Font = New Font(Me.Font.Name, 8.25!, FontStyle.Bold)
        columnLabel.BackColor = Color.LightYellow


        Return columnLabel
    End Function

    Private Sub CreateTitleRow()

        Dim labelLabel As Label = CreateColumnTitleLabel("", "BlankTitle")
        Dim valueLabel As Label = CreateColumnTitleLabel(Title, "NameTitle")
        Dim enableLabel As Label = CreateColumnTitleLabel("Enable", "EnableTitle")

        TableLayoutPanel.RowCount += 1
        TableLayoutPanel.Controls.Add(labelLabel, 0, 0)
        TableLayoutPanel.Controls.Add(valueLabel, 1, 0)
        TableLayoutPanel.Controls.Add(enableLabel, 2, 0)

        ' A freshly created button supplies a default height for the title row until sizing
        ' replaces it.
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, New Button().Height))
        Call CreateInitialColumnStyles()
    End Sub


    Private Sub SelectConfig(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim senderCheckBox As CheckBox = sender

        Dim row As Integer

        row = Me.TableLayoutPanel.GetRow(senderCheckBox)

        ' Row 0 is the title, which has no ConfigRow.
        If row > 0 Then
            mRows(row - 1).Checked = senderCheckBox.Checked
        End If

    End Sub

    Private Sub hoverRowLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.HighLightHover = False Then
            Exit Sub
        End If

        Dim senderControl As Control = sender
        Dim row As Integer = Me.TableLayoutPanel.GetRow(senderControl)

        If mSelected = True Then
            ' On leaving, the row goes back to grey only if it is the highlighted selection;
            ' otherwise it returns to the normal yellow.
            If mSelectedRow = row And Me.HighLightSelected = True Then
                SetRowColour(row, Color.LightGray)
            Else
                SetRowColour(row, Color.LightYellow)
            End If
        Else
            SetRowColour(row, Color.LightYellow)
        End If
    End Sub

    Private Sub hoverRowEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim senderControl As Control = sender
        Dim row As Integer = Me.TableLayoutPanel.GetRow(senderControl)
        If Me.HighLightHover = True Then
            SetRowColour(row, Color.LightGray)
        End If

    End Sub
    Private Sub SetRowColour(ByVal row As Integer, ByVal colour As Color)
        ' Only the name and check box columns are recoloured; the button keeps its own colour.
        Dim dataTextBox As Control = Me.TableLayoutPanel.GetControlFromPosition(1, row)
        Dim resultTextBox As Control = Me.TableLayoutPanel.GetControlFromPosition(2, row)
        dataTextBox.BackColor = colour
        resultTextBox.BackColor = colour
    End Sub

    Private Sub SelectRowClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim senderControl As Control = sender
        Dim row As Integer = Me.TableLayoutPanel.GetRow(senderControl)

        ' The grid row number is stored as the selection and passed unchanged to RowSelected
        ' handlers, so they see 1 for the first ConfigRow.
        SelectRow(row)

        RaiseEvent RowSelected(Me, row)

    End Sub

    Private Sub ColourRows()

        ' Starts at 1 to leave the title row's colour alone.
        For ii As Integer = 1 To Me.TableLayoutPanel.RowCount - 1

            If ii = mSelectedRow And mSelected = True And Me.HighLightSelected = True Then
                SetRowColour(ii, Color.LightGray)
            Else
                SetRowColour(ii, Color.LightYellow)
            End If
        Next
        TableLayoutPanel.Refresh()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Clear the list of table entries
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Clear()

        ' Only the data list and selection are reset; the grid controls stay until the next
        ' DrawTable.
        mRows = New List(Of ConfigRow)
        mSelected = False
        mSelectedRow = 0

        Me.Refresh()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Deselect a row
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub DeSelectRow()
        mSelected = False
        mSelectedRow = 0
        ColourRows()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Select the specified row
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub SelectRow(ByVal row As Integer)
        ' Selecting in code only recolours; RowSelected is raised only by a click.
        mSelected = True
        mSelectedRow = row
        ColourRows()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Create the table
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub DrawTable()
        ' Layout must run first, since sizing measures the controls that it creates.
        Call LayoutTable()

        Call SizeColumnsAndRows()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Refresh the control and redraw the table
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' Sizing is redone on each refresh; the controls themselves are not rebuilt.
        Call SizeColumnsAndRows()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The name column fills the remaining width, so column widths are recomputed whenever the
        ' control is resized.
        Call SizeColumnsAndRows()
    End Sub
End Class
End Namespace

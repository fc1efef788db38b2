Namespace UIControls.Tables
    ''' <summary>
    ''' This Control wraps the basic TableLayoutPanel class and provides
    ''' some functionality that is useful for displaying data on the GUI in a
    ''' table format. The table rows are configurable with checkboxes, text
    ''' fields and combo-boxes. The control also provide functionality for
    ''' row selection and for adding and removing of data rows.
    ''' </summary>
    Public Class SettingsTable
        Inherits Control

        'Constants
        Private Const DEFAULT_FONT As String = "Tahoma"

        ''' <summary>
        ''' Raised only by row clicks, never by SelectRow or SelectedRow. The row argument is the
        ''' table row number, which counts the title row, so it is one higher than the mRows index
        ''' held in SelectedRow.
        ''' </summary>
        Public Event RowSelected(ByVal sender As Object, ByVal row As Integer)

        'Stores a list of values identifying table rows
        Private mRows As List(Of TableRow)

        'Properties of the table
        Private mRowSelectable As Boolean = False
        ''' <summary>
        ''' Mirrors the Selected flag of row mSelectedRow after the last SelectRow.
        ''' </summary>
        Private mSelected As Boolean
        ''' <summary>
        ''' An index into mRows, not a table row number. It starts at 0, so it reads 0 before any
        ''' selection; check RowIsSelected first.
        ''' </summary>
        Private mSelectedRow As Integer
        ''' <summary>
        ''' A Button is created only to read its default height. Every title and data row uses this
        ''' height.
        ''' </summary>
        Private mStandardHeight As Integer = (New Button).Height                'This is the default height of the control
        Private mFixedWidthColumn As Integer = 80
        ''' <summary>
        ''' Starting width only; SetVariableColumnWidth recalculates it on every sizing pass.
        ''' </summary>
        Private mVariableWidthColumn As Integer = 200

        'Column names used for display
        Private mColTitle() As String

        ''' <summary>
        ''' Returns true/false depending on whether a row is selected or not. This
        ''' really only has meaning when the table functionality is used for
        ''' as a kind of group select. This would be similar to a select object
        ''' in lab applications such as the MT-8855.
        ''' </summary>
        Public ReadOnly Property RowIsSelected() As Boolean
            Get
                Return mSelected
            End Get
        End Property

        ''' <summary>
        ''' Returns or sets the currently selected row. This also triggers a row redraw.
        ''' This row selection property allows the control to offer color coded table
        ''' row selection. This is important for the control to look like the
        ''' widgets on typical Rendalor instruments such as the MT-8855 and MG-3680 software.
        ''' </summary>
        Public Property SelectedRow() As Integer
            Get
                Return mSelectedRow
            End Get
            Set(ByVal value As Integer)
                ' Goes through SelectRow. Assigning the current index therefore toggles that row
                ' rather than selecting it again.
                SelectRow(value)
            End Set
        End Property

        ''' <summary>
        ''' Enables the auto-scroll feature on this control.
        ''' </summary>
        Public Property AutoScroll() As Boolean
            Get
                Return mPanel.AutoScroll
            End Get
            Set(ByVal Value As Boolean)
                'For some reason the returned AutoScroll value is never set and remains
                'false when it is queried after setting it to true. mPanel is used here to
                'get around this. The panel serves no other real purpose anyway
                mPanel.AutoScroll = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the number of columns in the table.
        ''' </summary>
        Public ReadOnly Property ColumnCount() As Integer
            Get
                ColumnCount = mTable.ColumnCount
            End Get
        End Property

        ''' <summary>
        ''' Gets the width of a certain column. This is done by
        ''' "reaching" into the mTable private member and extracting the Width
        ''' parameter from the ColumnStyles array.
        ''' </summary>
        Public ReadOnly Property columnWidth(ByVal idx As Integer) As Integer
            Get
                ' The style width is a Single, and CInt rounds it to the nearest integer. An idx
                ' outside the column styles throws.
                Return CInt(mTable.ColumnStyles.Item(idx).Width)
            End Get
        End Property

        ''' <summary>
        ''' Returns or sets if whole rows are considered to be a table cell with linked
        ''' mouse hover and click events. This allows a whole row to be selected in the
        ''' table without a separate button and button click event to find out the ID
        ''' of the row that contains the selected button. This property also allows
        ''' for coloured table rows that change in colour when selected, and that turn
        ''' a diffrent colour when the mouse hovers over the row.
        ''' </summary>
        Public Property RowSelectable() As Boolean
            Get
                Return mRowSelectable
            End Get
            Set(ByVal Value As Boolean)
                ' Only rows added after this is set get the click and hover handlers.
                mRowSelectable = Value
            End Set
        End Property

        ''' <summary>
        ''' This property returns the default width (in pixels) of fixed width columns in the table.
        ''' It of course has meaning if the table has both fixed and variable width columns. The
        ''' mFixedWidthColumn field acts like a buffer when variable width columns are redrawn
        ''' when the table size is changed.
        ''' </summary>
        Public Property FixedWidthColumn As Integer
            Get
                Return mFixedWidthColumn
            End Get
            Set(value As Integer)
                ' The new width takes effect on the next sizing pass (resize, ClearTable or
                ' RemoveRow), not immediately.
                mFixedWidthColumn = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the list of table rows.
        ''' </summary>
        Public ReadOnly Property TableRows() As List(Of TableRow)
            Get
                ' Returns the live list. Adding or removing entries here does not add or remove
                ' cell controls in mTable.
                TableRows = mRows
            End Get
        End Property

        ''' <summary>
        ''' Returns the TableRow who's ID matches the passed in IDValue parameter.
        ''' </summary>
        Public ReadOnly Property TableRow(ByVal IDValue As Integer) As TableRow
            Get
                Dim row As TableRow

                ' Linear search. IDs are not checked for uniqueness, so the first match is
                ' returned, and Nothing when none matches.
                For Each row In mRows
                    If row.ID = IDValue Then
                        Return row
                    End If
                Next

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The constructor creates a new table with the title row made up
        ''' of the strings passed in as parameters.
        ''' </summary>
        ''' <param name="columnTitles">Titles of the table columns</param>
        Public Sub New(ByVal ParamArray columnTitles() As String)
            ' InitializeComponent must run first because it creates mTable and mPanel. mColTitle
            ' must be set before ClearTable, which sizes the columns from its length. At least one
            ' title is needed, because the title row and the column sizing both index column 0.
            MyBase.New()

            'This call is required by the designer.
            InitializeComponent()

            'Set the default font
            SetDefaultFont()

            'Set the table column titles
            mColTitle = columnTitles

            'Initialize the row list
            mRows = New List(Of TableRow)

            'Initialize the table
            ClearTable()
        End Sub

        ''' <summary>
        ''' Sets the default Font to use for the table.
        ''' </summary>
        Private Sub SetDefaultFont()
            Dim installedFonts As Text.FontCollection
            Dim family As FontFamily

            ' If Tahoma is not installed, the control keeps its inherited font.
            installedFonts = New Text.InstalledFontCollection()

            For Each family In installedFonts.Families
                If family.Name = DEFAULT_FONT Then
                    MyBase.Font = New Font(family.Name, 8.25, FontStyle.Regular)
                    Exit For
                End If
            Next

            installedFonts.Dispose()
        End Sub

        ''' <summary>
        ''' This restores the table to its original state with a blank title row.
        ''' This counts as re-initializing the control.
        ''' </summary>
        Public Sub ClearTable()
            'Set the general table properties
            mTable.BackColor = Color.LightYellow
            ' mRows is emptied here along with the grid. ReDrawTable keeps its own copy of the
            ' rows to put them back.
            mRows.Clear()
            mTable.GrowStyle = TableLayoutPanelGrowStyle.AddRows
            mTable.RowStyles.Clear()
            ' The row count restarts at 0. CreateTitleRow raises it to 1 for the title row, so
            ' data rows always start at table row 1.
            mTable.RowCount = 0

            'Set the number of columns
            mTable.ColumnStyles.Clear()
            ' Column styles were cleared above because CreateTitleRow adds one per title. Keeping
            ' old ones would leave more styles than columns.
            mTable.ColumnCount = mColTitle.Length

            'Clear out the table
            mTable.Controls.Clear()

            'Create a title row
            CreateTitleRow()

            'Set the column widths for the title row and size the rest of columns accordingly
            SizeColumnsAndRows()
        End Sub

        ''' <summary>
        ''' This redraws the table so that it contains the data stored in the
        ''' mRows list.
        ''' </summary>
        Private Sub ReDrawTable()
            Dim row As Integer
            Dim col As Integer
            Dim savedRows As New List(Of TableRow)(mRows)

            'Clear the table back to its initial state
            ClearTable()
            mRows.AddRange(savedRows)

            'Redraw the columns
            For row = 0 To mRows.Count - 1
                For col = 0 To mRows.Item(row).CellList.Count - 1
                    mTable.Controls.Add(mRows.Item(row).CellList.Item(col).Panel, col, row)
                Next
            Next

            'Set the basic column and row sizes
            SizeColumnsAndRows()
        End Sub

        ''' <summary>
        ''' Returns the height of a table if it were resized to accomodate
        ''' all rows without scrolling.
        ''' </summary>
        Public Function CalcTableHeight() As Integer
            ' Counts the title row. Each row takes its standard height plus 3 px, and 3 px more is
            ' added for the whole table. With a standard height of 23 and two data rows: 3 * (23 +
            ' 3) + 3 = 81 px.
            Return mTable.RowCount * (mStandardHeight + 3) + 3
        End Function

        ''' <summary>
        ''' Whenever the table control is resized, the columns and rows
        ''' need to be sized again. The function that handles this is called
        ''' here.
        ''' </summary>
        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            ' Recomputes the variable column so it keeps filling the new width.
            SizeColumnsAndRows()
        End Sub

        ''' <summary>
        ''' This function handles the sizing of the rows and columns of the
        ''' table layout panel that this control is built on.
        ''' </summary>
        Private Sub SizeColumnsAndRows()
            Dim i As Integer

            ' Layout is suspended so the panel, column and table size changes are applied in one
            ' pass.
            Me.SuspendLayout()

            'Fill the control with the table panel
            mPanel.Size = New Size(Me.Width, Me.Height)

            'Size the columns
            SetVariableColumnWidth()

            'This is the section where we are assuming that the 0th column has a variable
            'width and all other columns have the same fixed width. Only the variable
            'width column will extend with the control.
            mTable.ColumnStyles.Item(0).Width = mVariableWidthColumn
            ' Relies on ColumnStyles holding one style per title, as built by CreateTitleRow.
            For i = 1 To mColTitle.Length - 1
                mTable.ColumnStyles.Item(i).Width = FixedWidthColumn
            Next

            'Set the table size according to if scroll is enabled or not
            SetTableSize()

            Me.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Sets the variable column width for a particular column. If AutoScroll is enabled and
        ''' the variable column width is enabled, the variable column width will be set based
        ''' on the panel width minus the fixed width of the other columns.
        ''' </summary>
        Private Sub SetVariableColumnWidth()
            ' Example: a 400 px panel with three columns and a fixed width of 80 gives 400 - 3 * 4
            ' - 2 * 80 = 228 px. With AutoScroll on, the system vertical scroll-bar width is also
            ' subtracted.
            If AutoScroll Then
                'Check if autoscroll is on, and if it  is remove the scrollbar dimension from the available panel space for the grid
                'size. This addition is required to make sure that if the
                'table can't hold all rows then horizontal scroll stays off
                mVariableWidthColumn = mPanel.Width - mColTitle.Length * 4 - (mColTitle.Length - 1) * FixedWidthColumn - SystemInformation.VerticalScrollBarWidth
            Else
                mVariableWidthColumn = mPanel.Width - mColTitle.Length * 4 - (mColTitle.Length - 1) * FixedWidthColumn
            End If

            ' A panel too narrow for the fixed columns would give a negative width. It is clamped
            ' to 0, and the fixed columns keep their width.
            If mVariableWidthColumn < 0 Then
                mVariableWidthColumn = 0
            End If
        End Sub

        ''' <summary>
        ''' Sizes mTable to the panel width and the full height of all rows. When that is taller
        ''' than mPanel and AutoScroll is on, mPanel scrolls.
        ''' </summary>
        Private Sub SetTableSize()
            Dim tableHeight As Integer

            tableHeight = CalcTableHeight()

            'Allow for a scrollbar by reducing the width by the width of a scrollbar
            If AutoScroll Then
                ' Leaves room for the vertical scroll bar so mTable does not also need horizontal
                ' scrolling.
                mTable.Size = New Size(mPanel.Width - SystemInformation.VerticalScrollBarWidth, tableHeight)
            Else
                mTable.Size = New Size(mPanel.Width, tableHeight)
            End If
        End Sub

        ''' <summary>
        ''' This adds a row to the table. It uses basic table layout functionality to add the row.
        ''' </summary>
        ''' <param name="rowInfo">Row to be added</param>
        Public Sub AddRow(ByVal rowInfo As TableRow)
            ' A new row goes at mTable.RowCount, which includes the title row. A data row at mRows
            ' index i therefore sits at table row i + 1.
            Dim rowNo As Integer
            Dim cell As TableCell
            Dim col As Integer

            ' Fewer cells than columns is allowed; the rest of that row stays empty.
            If rowInfo.CellList.Count > mTable.ColumnCount Then
                Throw New Exception("Number of cells in the added row must not exceed the number of columns of the table!")
            End If

            'Get the row number for the row being added
            rowNo = mTable.RowCount

            'Add the row
            For col = 0 To rowInfo.CellList.Count - 1
                cell = rowInfo.CellList.Item(col)

                ' A Nothing entry is shown as the blank "---" label cell.
                If cell Is Nothing Then
                    cell = New TableCell
                    rowInfo.CellList.Item(col) = cell
                End If

                ' Every cell takes the table font, replacing any font set on the control
                ' beforehand.
                cell.Control.Font = Me.Font

                'Add the various controls to the cell just based on the column number. It is assumed that the
                'first column is left aligned (e.g. textual description) and all other columns are right aligned.
                'This won't always be true, but the right way to handle this case is painful so we have chosen
                'this simpler method. In the future, we may want to apply a more carefully thought alignment
                'rule here and remove the method of the columns in the title row.
                If col = 0 Then
                    'Set the first label to be left aligned - all other cells are right aligned
                    If cell.IsTextBox Then
                        cell.TextBox.TextAlign = HorizontalAlignment.Left
                    ElseIf cell.IsLabel Then
                        cell.Label.TextAlign = ContentAlignment.MiddleLeft
                    End If
                Else
                    'Right align all cells except for text boxes
                    If cell.IsTextBox Then
                        ' Cells in columns other than 0 are centred, not right aligned. Check
                        ' boxes and combo boxes keep their own alignment.
                        cell.TextBox.TextAlign = HorizontalAlignment.Center
                    ElseIf cell.IsLabel Then
                        cell.Label.TextAlign = ContentAlignment.MiddleCenter
                    End If
                End If

                'Add a single cell
                mTable.Controls.Add(cell.Panel, col, rowNo)

                ' Handlers are wired when the row is added, so changing RowSelectable later does
                ' not affect this row.
                If RowSelectable = True Then
                    'Add a click handler to all cells in the row so that the row as a whole
                    'behaves as a selection button.
                    AddHandler cell.Control.Click, AddressOf SelectRowClick
                    AddHandler cell.Control.MouseEnter, AddressOf hoverRowEnter
                    AddHandler cell.Control.MouseLeave, AddressOf hoverRowLeave
                    ' The panel gets the same handlers because its padding (3 px around text
                    ' boxes) leaves area outside the inner control.
                    AddHandler cell.Panel.Click, AddressOf SelectRowClick
                    AddHandler cell.Panel.MouseEnter, AddressOf hoverRowEnter
                    AddHandler cell.Panel.MouseLeave, AddressOf hoverRowLeave
                End If
            Next

            'Add the row to the list
            mRows.Add(rowInfo)

            'Increment the number of rows in the table
            mTable.RowCount += 1
            ' Each data row gets an absolute style of the standard height, which is what
            ' CalcTableHeight assumes.
            mTable.RowStyles.Add(New RowStyle(SizeType.Absolute, mStandardHeight))

            ' Grows mTable to the new height; column widths are not recalculated here.
            SetTableSize()

            mTable.Focus()
        End Sub

        ''' <summary>
        ''' Deletes all cells at a specified row. The cells
        ''' in the rows at or below this row are then re-drawn according to the cells
        ''' retained in the mRows list.
        ''' </summary>
        ''' <param name="rowIndex">Index of the row to be removed</param>
        Public Sub RemoveRow(ByVal rowIndex As Integer)
            Dim cellInfo As TableCell
            Dim i As Integer
            Dim currentCell As TableCell

            mTable.SuspendLayout()

            ' rowIndex is an mRows index, not a table row number. An index at or past the end
            ' throws ArgumentException.
            If rowIndex >= mRows.Count Then
                Throw New ArgumentException("RemoveRow(): rowIndex must be valid")
            End If

            For Each cellInfo In mRows.Item(rowIndex).CellList
                mTable.Controls.Remove(cellInfo.Panel)
            Next
            ' TableRow does not override Equals, so Remove finds this exact instance.
            mRows.Remove(mRows.Item(rowIndex))

            'Redraw the panels with the new locations
            For i = rowIndex To mRows.Count - 1
                For Each currentCell In mRows.Item(i).CellList
                    ' Rows below the removed one move up. The row now at mRows index i goes to
                    ' table row i + 1, because table row 0 holds the titles.
                    mTable.SetRow(currentCell.Panel, i + 1)
                Next
            Next

            'Decrement the number of rows in the table
            mTable.RowCount -= 1

            If RowIsSelected Then
                If SelectedRow = rowIndex Then
                    'If the currently selected row is deleted, then set the currently selected row 
                    'to the previous row.  If this row is zero, then select the first row.  If there 
                    'are no rows, then unselect the row
                    If rowIndex - 1 < 0 Then
                        If mRows.Count > 0 Then
                            SelectedRow = 0
                        Else
                            ' Only the flag is cleared. mSelectedRow keeps the index of the
                            ' removed row.
                            mSelected = False
                        End If
                    ElseIf rowIndex <= mRows.Count - 1 Then
                        ' Assigning SelectedRow runs SelectRow. mSelectedRow still equals
                        ' rowIndex, so SelectRow takes its toggle branch. The row now at that
                        ' index was deselected by the last SelectRow, so the toggle selects it.
                        ' The same happens for row 0 above.
                        SelectedRow = rowIndex
                    Else
                        ' The last row was removed, so the new last row is selected. mSelectedRow
                        ' differs from it, so SelectRow sets the flag directly.
                        SelectedRow = rowIndex - 1
                    End If
                ElseIf SelectedRow > rowIndex Then
                    mSelectedRow -= 1
                End If
            End If

            ' Resizes mTable to the lowered row count.
            SizeColumnsAndRows()

            mTable.ResumeLayout()
        End Sub

        ''' <summary>
        ''' This method creates a label for a table column title using a supplied
        ''' title name and internal name string.
        ''' </summary>
        ''' <param name="titleName">Title string</param>
        ''' <param name="labelName">Internal name of the title</param>
        Private Function CreateColumnTitleLabel(ByVal titleName As String, ByVal labelName As String) As Label
            Dim titleLabel As New Label

            'Construct the column title
            titleLabel.Name = labelName
            titleLabel.Dock = DockStyle.Fill
            titleLabel.AutoSize = True
            titleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            titleLabel.Margin = New Padding(0, 0, 0, 0)
            titleLabel.Text = titleName
            ' The label has no parent yet, so this bold font is based on the default control font
            ' rather than the table font.
            titleLabel.Font = New Font(titleLabel.Font, FontStyle.Bold)
            titleLabel.BackColor = Color.LightYellow

            Return titleLabel
        End Function

        ''' <summary>
        ''' I try to avoid doing this sort of thing, but using the column titles as
        ''' the foundation, the function adds a row to the table instance it belongs to. 
        ''' </summary>
        Private Sub CreateTitleRow()
            Dim titleLabel() As Label
            Dim i As Integer

            'Construct the column title(s)
            ReDim titleLabel(mColTitle.Length - 1)

            'Construct the Title template
            For i = 0 To titleLabel.Length - 1
                titleLabel(i) = New Label
                titleLabel(i) = CreateColumnTitleLabel(mColTitle(i), String.Format("Col{0}Title", i))
            Next
            ' The column 0 title is left aligned to match the column 0 cells set in AddRow.
            titleLabel(0).TextAlign = ContentAlignment.MiddleLeft

            'Add a row to the table
            mTable.RowCount += 1

            'Add the totals columns and rows tables to the mTable table object
            For i = 0 To titleLabel.Length - 1
                ' Column 0 starts at the current mVariableWidthColumn; SizeColumnsAndRows
                ' recalculates it straight after.
                If i = 0 Then
                    'Add a variable width column
                    mTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, mVariableWidthColumn))
                Else
                    'Add a fixed width column
                    mTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, FixedWidthColumn))
                End If
                ' Titles occupy table row 0, which is why every data row index is offset by one.
                mTable.Controls.Add(titleLabel(i), i, 0)
            Next
            mTable.RowStyles.Add(New RowStyle(SizeType.Absolute, mStandardHeight))

        End Sub

        ''' <summary>
        ''' This de-selects all rows of the table. Although important for row
        ''' de-selection, de-selecting all rows won't trigger any row selection events.
        ''' In other words, de-selecting all rows is completely independent of
        ''' row selection events.
        ''' </summary>
        Public Sub DeSelectRow()
            Dim currentRow As TableRow

            ' Clears the rows' Selected flags and mSelected. mSelectedRow is left as it is.
            For Each currentRow In mRows
                currentRow.Selected = False
            Next
            mSelected = False

            ColourRows()
        End Sub

        ''' <summary>
        ''' This selects a row based on the user's click a cell in a specific row.
        ''' Firing any handlers for selecting a row is the responsibility of the calling
        ''' object.
        ''' </summary>
        ''' <param name="rowNumber">Row to be selected</param>
        Public Sub SelectRow(ByVal rowNumber As Integer)
            ' rowNumber must be a valid mRows index; otherwise mRows.Item throws
            ' ArgumentOutOfRangeException.
            Dim col As Integer

            'De-select all the rows before selecting the new row
            For col = 0 To mRows.Count - 1

                If col <> rowNumber Then
                    mRows.Item(col).Selected = False
                End If
            Next

            'If this button is selected, then toggle the selection. This
            'is really something that doesn't necessarily need to be done
            'but I find that usually makes the user experience better.
            If mSelectedRow = rowNumber Then
                ' mSelectedRow starts at 0, so the first SelectRow(0) also takes this branch. It
                ' selects the row because the row's flag is still False.
                mRows.Item(rowNumber).Selected = Not mRows.Item(rowNumber).Selected
            Else
                mRows.Item(rowNumber).Selected = True
            End If

            ' mSelected follows the row's flag. After a toggle-off, RowIsSelected is False while
            ' SelectedRow still returns this index.
            mSelected = mRows.Item(rowNumber).Selected
            mSelectedRow = rowNumber

            'Change the color of each row to represent the selected row
            ColourRows()


            mTable.Focus()
        End Sub

        ''' <summary>
        ''' This handles a row being left - the hover color is undone and the
        ''' row selection colors are re-applied.
        ''' </summary>
        Private Sub hoverRowLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim row As Integer

            row = GetRowFromControl(CType(sender, Control))

            'Just in case this table doesn't have any valid rows - this could happen from errors in the programming
            If row = 0 Then
                Exit Sub
            End If

            'The first row in the table contains the column titles, so ignore this one
            row -= 1

            'Reapply the row colors
            ColourRows(row)
            ' Restores this row's own colour. It is grey only when it is the recorded selected row
            ' and the selection is on.
            If mSelected Then
                If mSelectedRow = row Then
                    SetRowColour(row, Color.LightGray)
                Else
                    SetRowColour(row, Color.LightYellow)
                End If
            Else
                SetRowColour(row, Color.LightYellow)
            End If
        End Sub

        ''' <summary>
        ''' This handles a row being entered - only the hover color is applied to the row.
        ''' </summary>
        Private Sub hoverRowEnter(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim row As Integer
            Dim ControlSender As Control = CType(sender, Control)

            row = GetRowFromControl(ControlSender)

            'Just in case this table doesn't have any valid rows - this could happen from errors in the programming
            If row = 0 Then
                Exit Sub
            End If

            ' Editable controls do not show the hover colour, but the panel around them still
            ' does.
            If TypeOf (ControlSender) Is TextBox Then
                Exit Sub
            End If

            If TypeOf (ControlSender) Is CheckBox Then
                Exit Sub
            End If

            If TypeOf (ControlSender) Is ComboBox Then
                Exit Sub
            End If

            ' The first row in the table contains the column titles, so don't change its color when selected
            row -= 1

            ' Other rows are reset to their selection colours first, so only this row shows the
            ' hover colour.
            ColourRows(row)
            SetRowColour(row, Color.LightGray)
        End Sub

        ''' <summary>
        ''' Returns the row to which the cell control is sitting on in the table.
        ''' </summary>
        ''' <param name="cntrl">Control placed in a table cell</param>
        Private Function GetRowFromControl(ByVal cntrl As Control) As Integer
            Dim row As Integer

            'First try to get the row number assuming cntrl is the direct row - column control for the table
            'Here, we assume this is a text box control that is used to display text
            row = mTable.GetRow(cntrl)

            'Check if row = -1, then cntrl is a panel paced on the table. Following
            'call returns the parent control value. Here, we assume this has been called from the
            'table - panel paired control. That pair uses the
            ' panels for the handles of hover mouse over events.

            If row = -1 Then
                ' A cell's inner control is not a child of mTable, so its row is read from the
                ' panel that holds it.
                If TypeOf (cntrl.Parent) Is Panel Then
                    row = mTable.GetRow(cntrl.Parent)
                Else
                    Throw New System.Exception("Parent control is not a panel control!")
                End If
            End If

            Return row
        End Function

        ''' <summary>
        ''' Sets the color for a complete row depending on its selection and hover states.
        ''' </summary>
        ''' <param name="rowNumber">Row to be coloured</param>
        ''' <param name="colour">Colour to apply</param>
        Private Sub SetRowColour(ByVal rowNumber As Integer, ByVal colour As Color)
            Dim row As TableRow
            Dim cell As TableCell

            ' rowNumber is an mRows index, so the title row cannot be coloured through this
            ' method.
            row = mRows.Item(rowNumber)

            For Each cell In row.CellList
                ' Sets both the panel and its inner control, so the padding around text boxes
                ' takes the same colour.
                cell.CellBackColour = colour
            Next
        End Sub

        ''' <summary>
        ''' This sends a row selected event. This occurs after a row has been
        ''' clicked on when selection by row is enabled.
        ''' </summary>
        Private Sub SelectRowClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim row As Integer
            Dim ControlSender As Control = CType(sender, Control)

            ' Clicks on editable controls are ignored, so using a text box, check box or combo box
            ' does not change the selection.
            If TypeOf (ControlSender) Is TextBox Then
                Exit Sub
            End If

            If TypeOf (ControlSender) Is CheckBox Then
                Exit Sub
            End If

            If TypeOf (ControlSender) Is ComboBox Then
                Exit Sub
            End If

            row = GetRowFromControl(ControlSender)

            ' Row 0 is the title row, which is not selectable.
            If row > 0 Then
                SelectRow(row - 1)
                ' Subscribers get the table row number (the mRows index + 1), not the index just
                ' passed to SelectRow.
                RaiseEvent RowSelected(Me, row)
            End If
        End Sub

        ''' <summary>
        ''' This changes the color of each row depending on which row is selected.
        ''' </summary>
        Private Sub ColourRows(Optional ByVal ignoreRow As Integer = -1)
            Dim i As Integer

            ' The ignore row param tells the function to skip a certain row number when
            ' applying the row colors. This is useful as the row hover mouse enter
            ' event shouldn't be overridden by the row colors when made visible.
            For i = 0 To mRows.Count - 1

                ' The default of -1 means no row is skipped.
                If i <> ignoreRow Then
                    If mRows.Item(i).Selected Then
                        SetRowColour(i, Color.LightGray)
                    Else
                        SetRowColour(i, Color.LightYellow)
                    End If
                End If
            Next
        End Sub
    End Class


    ''' <summary>
    ''' This class contains a list of parameters for a single table row. The settings
    ''' table structure is such that a row identifies the settings of a variable and
    ''' the columns show different functions or representations of that variable.
    ''' For example, if a row contains user settings for a MCS index for a particular
    ''' tone, then the first column contains the relative index, the second column
    ''' is the power, the third would be the IQ amplitude, the fourth is the tone
    ''' gain. In this example, the columns help find the different parameters. It is
    ''' not important what these parameters are, or how many (as long as it is within
    ''' the constraints of the row length of the table).
    ''' </summary>
    Public Class TableRow
        Private mID As Integer
        Private mName As String
        Private mCellList As New List(Of TableCell)
        Private mSelected As Boolean

        ''' <summary>
        ''' paramName defaults to Nothing, so Name can be Nothing.
        ''' </summary>
        Public Sub New(ByVal idValue As Integer, Optional ByVal paramName As String = Nothing)
            mID = idValue
            mName = paramName
        End Sub

        ''' <summary>
        ''' Returns the row's ID.
        ''' </summary>
        Public ReadOnly Property ID() As Integer
            Get
                Return mID
            End Get
        End Property

        ''' <summary>
        ''' Gets the name of the parameter this row is linked to.
        ''' </summary>
        ''' <remarks>Note that this name need not be unique.</remarks>
        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes to the selected status of the row.
        ''' </summary>
        Public Property Selected() As Boolean
            Get
                Selected = mSelected
            End Get
            Set(ByVal Value As Boolean)
                mSelected = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the list of cells in the row.
        ''' </summary>
        Public ReadOnly Property CellList() As List(Of TableCell)
            Get
                CellList = mCellList
            End Get
        End Property

        ''' <summary>
        ''' Returns a table cell sitting at index index in the CellList property.
        ''' </summary>
        ''' <param name="index">Index of the cell</param>
        Default Public ReadOnly Property RowCell(ByVal index As Integer) As TableCell
            Get
                Return mCellList.Item(index)
            End Get
        End Property

        ''' <summary>
        ''' Adds a cell to the current row
        ''' </summary>
        ''' <param name="cell">Cell to be added</param>
        Public Sub Add(ByVal cell As TableCell)
            ' Cells added after the row has been passed to AddRow are not placed in the table.
            mCellList.Add(cell)
        End Sub

        ''' <summary>
        ''' This function prints out the row in CSV format.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim rowText As New System.Text.StringBuilder
            Dim i As TableCell

            For Each i In mCellList
                ' Each cell's ToString already ends with ";", so cells are separated by ";;". A
                ' label named "Label" with text "5" followed by a checked check box named
                ' "TextBox" gives "Label: 5;;TextBox: Yes;;".
                rowText.Append(i.ToString & ";")
            Next

            Return rowText.ToString
        End Function
    End Class

    ''' <summary>
    ''' This class is a container for table insert objects. It maintains the same panel to control
    ''' parent to child relationship that the table objects have, so that parents and children
    ''' can be dropped on a table together for easier drawing code.
    ''' </summary>
    Public Class TableCell
        Private mPanel As Panel
        Private mControl As Control

        ''' <summary>
        ''' The private parameter below allows for the storage of an enumeration value.
        ''' Usually this would be in the terms of the type of measurement units, but
        ''' can be whatever setting you like. The enumeration value can be converted
        ''' to an integer value to check for a value stored in an ArrayList or to
        ''' retrieve an ArrayList and then use the integer values to retrieve the
        ''' appropriate ArrayList entry.
        ''' </summary>
        Private mUnitsEnum As [Enum]
        ''' <summary>
        ''' May be Nothing, in which case the combo shows plain enum names.
        ''' </summary>
        Private mEnumDictionary As Dictionary(Of [Enum], String)

        ''' <summary>
        ''' Contains the control that is stored within the panel.
        ''' </summary>
        Public ReadOnly Property Control() As Control
            Get
                Return mControl
            End Get
        End Property

        ''' <summary>
        ''' This is a friend property that returns the panel holding the cell's control.
        ''' This is done to ensure that all cells are added to the table
        ''' through the table instance itself, which also add the panel to the table.
        ''' </summary>
        Friend ReadOnly Property Panel() As Panel
            Get
                Return mPanel
            End Get
        End Property

        ''' <summary>
        ''' This returns or sets the background color of the cell. The color must be
        ''' set using an existing color from the Color namespace.
        ''' </summary>
        Public Property CellBackColour() As Color
            Get
                Return mPanel.BackColor
            End Get
            Set(ByVal value As Color)
                mPanel.BackColor = value
                mControl.BackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Casts the control in the panel to a label and returns the Label.
        ''' </summary>
        ''' <remarks>This differs from the simple case where the control content within the
        ''' cell is set through the Text property. The label text property can be
        ''' retrieved from the label object for more complex uses that the Text
        ''' property cannot support. For example, you can retrieve font information
        ''' from the label if you want to refill the label.</remarks>
        Public ReadOnly Property Label() As Label
            Get
                ' The implicit conversion throws InvalidCastException when the cell holds another
                ' control type; test IsLabel first.
                Return mControl
            End Get
        End Property

        ''' <summary>
        ''' Casts the control in the panel to a TextBox and returns the TextBox.
        ''' </summary>
        ''' <remarks>This differs from the simple case where the control content within the
        ''' cell is set through the Text property. The textbox text property can be
        ''' retrieved from the TextBox object for more complex uses that the Text
        ''' property cannot support. For example, you can retrieve font information
        ''' from the TextBox if you want to refill the TextBox. If the cell contains
        ''' something not in the TextBox model then an exception is thrown.</remarks>
        Public ReadOnly Property TextBox() As TextBox
            Get
                ' Throws InvalidCastException unless IsTextBox is True.
                Return mControl
            End Get
        End Property

        ''' <summary>
        ''' Returns the text in the control. In the case of a CheckBox, this returns Yes or No.
        ''' </summary>
        Public ReadOnly Property Text() As String
            Get
                If TypeOf mControl Is CheckBox Then
                    If CheckBox.Checked Then
                        Return "Yes"
                    End If
                    Return "No"
                End If

                Return mControl.Text
            End Get
        End Property

        ''' <summary>
        ''' Casts the control in the panel to a combo box and returns the combo box.
        ''' </summary>
        Public ReadOnly Property ComboBox() As ComboBox
            Get
                ' Throws InvalidCastException unless IsComboBox is True.
                Return mControl
            End Get
        End Property

        ''' <summary>
        ''' Casts the control in the panel to a check box and returns the
        ''' check box object.
        ''' </summary>
        Public ReadOnly Property CheckBox() As CheckBox
            Get
                ' Throws InvalidCastException unless IsCheckBox is True.
                Return mControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the enabled/disabled status of a cell or row depending on the
        ''' boolean checked value of the cell check box.
        ''' </summary>
        Public ReadOnly Property Enabled() As Boolean
            Get
                If TypeOf (mControl) Is CheckBox Then
                    Return CheckBox.Checked
                End If

                ' Cells without a check box always read as disabled.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Tests the datatype of the cell contents and returns true if the cell
        ''' contains a TextBox.
        ''' </summary>
        Public ReadOnly Property IsTextBox() As Boolean
            Get
                If TypeOf (mControl) Is TextBox Then
                    Return (True)
                End If

                Return (False)
            End Get
        End Property

        ''' <summary>
        ''' Tests the datatype of the cell contents and returns true if the cell
        ''' contains a Label.
        ''' </summary>
        Public ReadOnly Property IsLabel() As Boolean
            Get
                If TypeOf (mControl) Is Label Then
                    Return (True)
                End If

                Return (False)
            End Get
        End Property

        ''' <summary>
        ''' Tests the datatype of the cell contents and returns true if the cell
        ''' contains a ComboBox.
        ''' </summary>
        Public ReadOnly Property IsComboBox() As Boolean
            Get
                If TypeOf (mControl) Is ComboBox Then
                    Return (True)
                End If

                Return (False)
            End Get
        End Property

        ''' <summary>
        ''' Tests the datatype of the cell contents and returns true if the cell
        ''' contains a CheckBox.
        ''' </summary>
        Public ReadOnly Property IsCheckBox() As Boolean
            Get
                If TypeOf (mControl) Is CheckBox Then
                    Return (True)
                End If

                Return (False)
            End Get
        End Property

        ''' <summary>
        ''' This constructor allows the default display of the table to be completely
        ''' blank. In this case, the empty constructor flags that a default title
        ''' should be generated by the table object. Thus we don't know what we are
        ''' going to draw until the table object does this.
        ''' </summary>
        Public Sub New()
            ' SetCommonFields is not called here. This label keeps the default margin and back
            ' colour until its row is coloured.
            mPanel = New Panel
            mControl = New Label

            'Make the label fill the panel
            mControl.Dock = DockStyle.Fill

            'Set the default display to blank
            mControl.Text = "---"
            mControl.Name = "Label"

            DirectCast(mControl, Label).TextAlign = ContentAlignment.MiddleCenter

            AddControlToPanel()
        End Sub

        ''' <summary>
        ''' This constructor adds a checkbox with a text value. 
        ''' </summary>
        ''' <param name="checkBoxObj">Checkbox object.</param>
        ''' <param name="checked">Initial checked state.</param>
        Public Sub New(ByVal checkBoxObj As CheckBox, ByVal checked As Boolean)
            mPanel = New Panel
            mControl = checkBoxObj

            SetCommonFields()

            ' Centres the tick box within the cell.
            checkBoxObj.CheckAlign = ContentAlignment.MiddleCenter
            checkBoxObj.Checked = checked
            If checkBoxObj.Name Is Nothing Or checkBoxObj.Name = "" Then checkBoxObj.Name = "TextBox"

            AddControlToPanel()
        End Sub

        ''' <summary>
        ''' Pairs an enum value with its display name. ToString returns the name shown in the
        ''' drop-down list.
        ''' </summary>
        Private Structure NamedEnum
            Public e As [Enum]
            Public name As String

            Public Overrides Function ToString() As String
                Return name
            End Function

            Public Sub New(ByVal enumerationValue As [Enum], ByVal displayedName As String)
                e = enumerationValue
                name = displayedName
            End Sub
        End Structure

        ''' <summary>
        ''' This constructor adds combo-box to the table. In this case, the combo-box relates
        ''' to different units that apply to all parameters in the table. The object also
        ''' stores the original selection in such a way that it can be compared to
        ''' the lowest level of resolution. In other words, the actual measured
        ''' value, even if it exceeds 99.99 uV, can be stored in the enumerated
        ''' value object. This object is also used to populate the combo-box.
        ''' </summary>
        ''' <param name="comboObj">Combo-box object</param>
        ''' <param name="valueType">Complete enumeration of possible values</param>
        ''' <param name="enumDictionary">Optional display names for the enumeration values</param>
        Public Sub New(ByVal comboObj As ComboBox, ByVal valueType As [Enum], Optional ByVal enumDictionary As Dictionary(Of [Enum], String) = Nothing)
            Dim currentValue As [Enum]
            Dim selectedIndex As Integer
            Dim valueText As String
            Dim previousText As String = Nothing

            mPanel = New Panel
            ' A value of -1 leaves the combo with no selection when the name of valueType is not
            ' among the added items.
            selectedIndex = -1
            mControl = comboObj
            mUnitsEnum = valueType
            mEnumDictionary = enumDictionary

            'Add the entries for the combo-box as the string value of each enumeration value
            'for the given type of enumeration values (i.e. voltage, frequency, etc.). Save
            'the box index when the current enumeration value is encountered. This will
            'be used to initialize the combo-box to the appropriate value.
            ' This also auto sets the selected index of the combo-box to be the current units for this
            ' table.
            For Each currentValue In System.Enum.GetValues(valueType.GetType)
                valueText = currentValue.ToString
                ' Names sharing one value give the same text; each value is listed once.
                If valueText = previousText Then Continue For
                previousText = valueText

                If enumDictionary Is Nothing Then
                    comboObj.Items.Add(valueText)
                Else
                    If enumDictionary.ContainsKey(currentValue) Then
                        ' A display name of Nothing leaves that value out of the list.
                        If enumDictionary.Item(currentValue) IsNot Nothing Then
                            comboObj.Items.Add(New NamedEnum(currentValue, enumDictionary.Item(currentValue)))
                        End If
                    Else
                        comboObj.Items.Add(valueText)
                    End If
                End If

                ' Matching is by name, and valueType itself is the value preselected.
                If valueText = mUnitsEnum.ToString Then
                    selectedIndex = comboObj.Items.Count - 1
                End If
            Next

            ' DropDownList limits Text to list entries, which Units relies on to parse the
            ' selection back.
            comboObj.DropDownStyle = ComboBoxStyle.DropDownList

            If comboObj.Name Is Nothing Or comboObj.Name = "" Then comboObj.Name = "ComboBox"

            SetCommonFields()

            'Set the members
            ComboBox.SuspendLayout()
            comboObj.Dock = DockStyle.Fill
            comboObj.SelectedIndex = selectedIndex
            ComboBox.ResumeLayout()

            AddControlToPanel()
        End Sub

        ''' <summary>
        ''' Returns the units of the table (when a combobox is part of the table settings).
        ''' </summary>
        Public ReadOnly Property Units() As Object
            Get
                If mEnumDictionary Is Nothing Then
                    ' With nothing selected, the text is empty and Enum.Parse throws
                    ' ArgumentException.
                    Return [Enum].Parse(mUnitsEnum.GetType(), ComboBox.Text)
                End If
                ' Items without a display name are plain strings. Only text found among the
                ' display names is cast back to NamedEnum.
                If mEnumDictionary.ContainsValue(ComboBox.Text) Then
                    Return DirectCast(ComboBox.SelectedItem, NamedEnum).e
                Else
                    Return [Enum].Parse(mUnitsEnum.GetType(), ComboBox.Text)
                End If
            End Get
        End Property

        ''' <summary>
        ''' This constructor adds a text-box to the table. The text-box is used for entry of
        ''' a number of data values such as frequency in [Hz] or power in [dBm].
        ''' </summary>
        ''' <param name="textObj">Text-box object</param>
        ''' <param name="value">Initial text</param>
        Public Sub New(ByVal textObj As TextBox, ByVal value As String)
            mPanel = New Panel
            mControl = textObj

            SetCommonFields()

            textObj.Dock = DockStyle.Fill
            textObj.BorderStyle = BorderStyle.None
            textObj.Text = value
            textObj.TextAlign = HorizontalAlignment.Center

            If textObj.Name Is Nothing Or textObj.Name = "" Then textObj.Name = "TextBox"

            AddControlToPanel()

            ' This must come after AddControlToPanel, which resets the panel padding to 0. The 3
            ' px pad forms a frame around the borderless text box.
            mPanel.Padding = New Padding(3)
        End Sub

        ''' <summary>
        ''' This constructor adds a label to the table. The label is used for providing some sort
        ''' of descriptive information in the table.
        ''' </summary>
        ''' <param name="labelObj">Label object</param>
        ''' <param name="value">Label text</param>
        Public Sub New(ByVal labelObj As Label, ByVal value As String)
            mPanel = New Panel
            mControl = labelObj

            SetCommonFields()

            labelObj.Text = value
            labelObj.Margin = New Padding(0, 0, 0, 0)
            labelObj.TextAlign = ContentAlignment.MiddleCenter

            If labelObj.Name Is Nothing Or labelObj.Name = "" Then labelObj.Name = "Label"

            AddControlToPanel()
        End Sub

        ''' <summary>
        ''' This just sets up all the common fields for all cell objects.
        ''' </summary>
        Private Sub SetCommonFields()
            mControl.SuspendLayout()

            ' Set unwanted fields as their defaults the same as the panel control that holds this control
            mControl.Margin = New Padding(0, 0, 0, 0)
            mControl.Padding = New Padding(0, 0, 0, 0)

            'Set the dock and back color. Dock is set as filled - the table will span the boundaries
            'of the parent panel.
            mControl.Dock = DockStyle.Fill
            ' Matches the table background, which is also the unselected row colour.
            mControl.BackColor = Color.LightYellow

            mControl.ResumeLayout()

        End Sub

        ''' <summary>
        ''' This private function sets parameters for the panel and finally
        ''' adds the control to the panel.
        ''' </summary>
        Private Sub AddControlToPanel()
            ' The panel fills its table cell, so the whole cell area belongs to this cell.
            mPanel.SuspendLayout()

            'Define the panels dock style - otherwise we get a panel
            mPanel.Dock = DockStyle.Fill
            mPanel.Padding = New Padding(0, 0, 0, 0)
            mPanel.Margin = New Padding(0, 0, 0, 0)
            mPanel.ResumeLayout()

            mPanel.Controls.Add(mControl)

        End Sub

        Public Overrides Function ToString() As String
            ' Check box cells report Yes or No through Text.
            Return String.Format("{0}: {1};", mControl.Name, Text)
        End Function
    End Class

End Namespace

' A DataGrid that lets the mouse select only one row at a time and blocks the usual ways of
' extending a selection or resizing rows. OnMouseDown clears the row picked by the last header
' click, then selects the clicked row. The lastRowSelected and rowSelecting fields carry that
' state into later mouse events. OnMouseMove ignores some mouse moves, ProcessCmdKey swallows
' range-selection keys, and OnControlAdded keeps only scroll bars as child controls.
Namespace DataGridRowHeaderText

Partial Public Class MyDataGrid

    ''' <summary>
    ''' Row index selected by the last header click, or -1 when there is no such row to clear.
    ''' </summary>
    Private lastRowSelected As Integer = -1
    ''' <summary>
    ''' Set by a header click and cleared only at the next mouse down.
    ''' </summary>
    Private rowSelecting As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Skipping base handling while the left button is held after a header click stops a drag
        ' from extending the selection.
        If rowSelecting And (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            Return
        End If

        Dim ht As System.Windows.Forms.DataGrid.HitTestInfo = Me.HitTest(New System.Drawing.Point(e.X, e.Y))

        ' Withholding base move handling over a row border keeps the grid from resizing rows.
        If ht.Type = DataGrid.HitTestType.RowResize Then
            Return
        Else
            MyBase.OnMouseMove(e)
        End If
    End Sub


    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        rowSelecting = False
        Dim ht As System.Windows.Forms.DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)

        If ht.Type = DataGrid.HitTestType.Cell Or ht.Type = DataGrid.HitTestType.RowHeader Then
            If Not lastRowSelected = -1 Then
                Dim cms As CurrencyManager = CType(Me.BindingContext.Item(Me.DataSource), CurrencyManager)
                ' The bound list may have shrunk since that row was selected, so an index at or
                ' past Count resets the whole selection instead.
                If lastRowSelected < cms.Count Then
                    Me.UnSelect(lastRowSelected)
                Else
                    ResetSelection()
                End If
            End If

            If ht.Type = DataGrid.HitTestType.Cell Then
                ' A cell click records no row, so the next mouse down does not unselect it at this
                ' point.
                lastRowSelected = -1
                MyBase.OnMouseDown(e)
                Me.Select(ht.Row)
            ElseIf ht.Type = DataGrid.HitTestType.RowHeader Then
                ' With Shift held, base handling is skipped and only the current cell moves, so no
                ' range is formed. For example, Shift-clicking the header of row 5 after row 2
                ' unselects row 2 and selects row 5 alone.
                If (Control.ModifierKeys And Keys.Shift) = 0 Then
                    MyBase.OnMouseDown(e)
                Else
                    Me.CurrentCell = New DataGridCell(ht.Row, ht.Column)
                End If
                Me.Select(ht.Row)
                lastRowSelected = ht.Row
                rowSelecting = True
            End If
        Else
            MyBase.OnMouseDown(e)
        End If

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' &H100 and &H101 are the Win32 key-down and key-up messages; returning True marks the key
        ' as handled, so the base grid never acts on it.
        If msg.Msg = &H100 Or msg.Msg = &H101 Then
            Dim mnuKey As Keys = keyData And Keys.KeyCode
            If (keyData And Keys.Shift) = Keys.Shift And (mnuKey = Keys.Up Or _
                        mnuKey = Keys.Down) Then
                Return True
            End If
            If (keyData And Keys.Shift) = Keys.Shift And _
                        (keyData And Keys.Control) = Keys.Control And _
                        (mnuKey = Keys.Home Or mnuKey = Keys.End) Then
                Return True
            End If
            If (keyData And Keys.Control) = Keys.Control And mnuKey = Keys.A Then
                Return True
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' Each child control other than a scroll bar is removed right after the base adds it.
        If (Not TypeOf e.Control Is System.Windows.Forms.VScrollBar) And _
                    (Not TypeOf e.Control Is System.Windows.Forms.HScrollBar) Then
            Me.Controls.Remove(e.Control)
        End If
    End Sub
End Class
End Namespace

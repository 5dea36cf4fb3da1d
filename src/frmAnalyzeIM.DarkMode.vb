' Recolours the analysis form for dark mode and manages how its report is shown. The `DarkMode`
' routine reads its colours from `frmStart` and applies them to named controls, to the info
' dialogs, and then to every control on the form. The toggle switches the report between the text
' box and the grid. The grid's `CellPainting` handler draws the first three rows of columns 0–3
' itself, so each of those rows appears as one merged band showing its column 0 value.
' `frmStart.DarkMode` is checked on every cell paint, so a change takes effect on the next
' repaint.
Partial Public Class frmAnalyzeIM

#Region "COLOR"

    Private Sub DarkMode()
        ' Acts only when dark mode is on. When it is off nothing is reset, so colours set by an
        ' earlier call stay in place.
        If My.Forms.frmStart.DarkMode = True Then
            txtMenuInfo.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            txtMenuInfo.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
            myPBzoom.Height = 10

            ' Both definition grids get the window colour for their empty background and the box
            ' colours for their cells.
            myDGSetDef.BackgroundColor = My.Forms.frmStart.DarkModeBackColorWindow
            myDGSetDef.DefaultCellStyle.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            myDGSetDef.DefaultCellStyle.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            myDGovlDef.BackgroundColor = My.Forms.frmStart.DarkModeBackColorWindow
            myDGovlDef.DefaultCellStyle.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            myDGovlDef.DefaultCellStyle.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            ' Each info dialog gets the window colour for its body and the box colours for its
            ' `txtInfo` text area.
            DlgFOVInfo.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            DlgFOVInfo.txtInfo.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            DlgFOVInfo.txtInfo.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            DlgCellInfo.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            DlgCellInfo.txtInfo.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            DlgCellInfo.txtInfo.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            DlgDefinitionInfo.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            DlgDefinitionInfo.txtInfo.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            DlgDefinitionInfo.txtInfo.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            myTV.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            myTV.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            txtReport.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            txtReport.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            TReportSMP.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            TReportRoi.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            TReportCell.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
            TReport.BackColor = My.Forms.frmStart.DarkModeBackColorWindow

            lbCellRepCHN.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            lbCellRepCHN.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
            lbCellRepFeat.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            lbCellRepFeat.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
            lbCellRepSet.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            lbCellRepSet.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
            lbCellRepSMP.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
            lbCellRepSMP.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes

            ' Walks only the form's top-level controls. Tab controls are searched two levels deep,
            ' and every other top-level control gets the window back colour.
            Dim ctrl As Control
            For Each ctrl In Controls
                If TypeOf ctrl Is TabControl Then
                    Dim tcntrl As TabControl = ctrl
                    Dim mc = tcntrl.TabCount
                    For i = 0 To mc - 1
                        For Each Tctrl1 As Control In tcntrl.TabPages(i).Controls
                            ' This is set inside the loop over a page's controls, so a tab page
                            ' with no controls keeps its original colour.
                            tcntrl.TabPages(i).BackColor = My.Forms.frmStart.DarkModeBackColorWindow
                            ' Only text boxes and numeric up-downs sitting directly inside a group
                            ' box on a page are recoloured. Controls placed directly on a page, or
                            ' nested deeper, are left unchanged.
                            If TypeOf Tctrl1 Is GroupBox Then
                                Dim myGB As GroupBox = Tctrl1
                                For Each Tctrl2 As Control In myGB.Controls
                                    If TypeOf Tctrl2 Is TextBox Then
                                        Tctrl2.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
                                        Tctrl2.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
                                    ElseIf TypeOf Tctrl2 Is NumericUpDown Then
                                        Tctrl2.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
                                        Tctrl2.ForeColor = My.Forms.frmStart.DarkModeForeColorBoxes
                                    End If
                                Next
                            End If
                        Next
                    Next
                Else
                    ' This assigns the back colour only. Top-level controls other than tab
                    ' controls keep their current fore colour.
                    ctrl.BackColor = My.Forms.frmStart.DarkModeBackColorWindow
                End If
            Next
        End If

    End Sub

#End Region

    Public Enum enumModus
        mNavigate
        mDraw
        mSelect
        mRemove
    End Enum

    Public Enum enumObject
        mCell
        mROI
        mMarker

    End Enum

    Private Sub toggleRepStyle_CheckedChanged(sender As Object, e As EventArgs) Handles toggleRepStyle.CheckedChanged
        ' Exactly one report view is visible at a time: checked shows the grid, unchecked shows
        ' the text box.
        If toggleRepStyle.Checked = True Then
            txtReport.Visible = False
            dataGridReport.Visible = True
        Else
            txtReport.Visible = True
            dataGridReport.Visible = False
        End If

    End Sub

    Private Sub dataGridReport_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dataGridReport.CellPainting
        ' Custom drawing covers only rows 0–2 and columns 0–3, which is a 3×4 block. All other
        ' cells are painted normally.
        If e.RowIndex = 0 Or e.RowIndex = 1 Or e.RowIndex = 2 Then
            If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                Using b1 As Brush = New SolidBrush(Me.dataGridReport.GridColor), b2 As Brush = New SolidBrush(e.CellStyle.BackColor), _
                        p1 As New Pen(b1)
                    ' Each cell is filled with its own back colour and given a bottom grid line.
                    ' No vertical lines are drawn between columns 0–3, so a row reads as one band.
                    e.Graphics.FillRectangle(b2, e.CellBounds)
                    ' Draw lines 

                    e.Graphics.DrawLine(p1, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)

                    ' Row 0 also gets a top edge, which closes the block at the top.
                    If e.RowIndex = 0 Then
                        e.Graphics.DrawLine(p1, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Top)
                    End If
                    ' Column 0 supplies the block's left edge.
                    If e.ColumnIndex = 0 Then
                        e.Graphics.DrawLine(p1, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                    End If

                    ' Column 3 supplies the right edge, drawn at `Right - 1` so it stays inside
                    ' the cell bounds.
                    If e.ColumnIndex = 3 Then
                        e.Graphics.DrawLine(p1, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
                    End If
                    ' The text is drawn only while column 3 is painted, at x = 1 from the grid's
                    ' left and 5 pixels below the cell top. One string, the column 0 value,
                    ' therefore spans the whole band instead of being repeated in each cell.
                    If e.ColumnIndex = 3 Then
                        ' In dark mode the text uses the dark-mode box fore colour; otherwise it
                        ' is black.
                        If My.Forms.frmStart.DarkMode = True Then
                            Using forecolor As New SolidBrush(My.Forms.frmStart.DarkModeForeColorBoxes)
                                e.Graphics.DrawString(Me.dataGridReport.Rows(e.RowIndex).Cells(0).Value.ToString(), e.CellStyle.Font, forecolor, 1, e.CellBounds.Y + 5)
                            End Using
                        Else
                            e.Graphics.DrawString(Me.dataGridReport.Rows(e.RowIndex).Cells(0).Value.ToString(), e.CellStyle.Font, Brushes.Black, 1, e.CellBounds.Y + 5)
                        End If
                    End If
                    ' Marks the cell as handled, which suppresses the default painting so no
                    ' standard borders or cell text appear over the custom drawing.
                    e.Handled = True
                End Using
            End If
        End If
    End Sub

End Class

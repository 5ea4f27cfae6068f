''' <summary>
''' Lets the user edit the shared color table in CommonModule through a grid. Loading copies NcColor
''' into rows holding a number, a swatch and the color value. A click on the swatch column picks a
''' new color. END writes the grid back into NcColor and NcColorNo, while CANCEL closes without
''' writing anything.
''' </summary>
Public Class FormColor

    Private Sub FormColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DataGridView1.Rows.Clear()

        Dim i As Integer

        ' Only the first NcColorNo entries of NcColor are shown; column 1 just displays the color
        ' as its background, while column 2 holds the Color value that btnEnd_Click reads back.
        For i = 0 To CommonModule.NcColorNo - 1
            DataGridView1.Rows.Add()
            DataGridView1.Item(0, i).Value = i + 1
            DataGridView1.Item(1, i).Style.BackColor = CommonModule.NcColor(i)
            DataGridView1.Item(2, i).Value = CommonModule.NcColor(i)
        Next i

        If CommonModule.English Then
            Me.Text = "Set Color"
            DataGridView1.Columns.Item(0).HeaderText = "No"
            DataGridView1.Columns.Item(1).HeaderText = "Color"
            btnEnd.Text = "END"
            btnCancel.Text = "CANCEL"
        End If

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Dim i As Integer
        Dim Count As Integer

        ' Num2 is left holding the grid's row count, trailing row included.
        CommonModule.Num2 = DataGridView1.RowCount

        Count = 0
        ' The last grid row is skipped as the empty row kept at the end; e.g. three colors plus
        ' that row give RowCount 4, the loop covers rows 0 to 2 and NcColorNo becomes 3.
        For i = 0 To CommonModule.Num2 - 2
            CommonModule.NcColor(Count) = DataGridView1.Item(2, i).Value
            Count = Count + 1
        Next i

        CommonModule.NcColorNo = Count

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        Dim iRow As Integer
        Dim selColor As Color

        iRow = DataGridView1.CurrentCell.RowIndex

        If DataGridView1.CurrentCell.ColumnIndex = 1 Then

            If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'ColorDialog1内で選択された色を取得する
                If DataGridView1.RowCount - 1 = iRow Then
                    ' Picking a color on the last row adds a new row after it, so an empty row
                    ' stays at the end for btnEnd_Click to skip.
                    DataGridView1.Rows.Add()
                End If

                selColor = ColorDialog1.Color

                ' The number column is rewritten so a row filled in from the trailing row gets its
                ' 1-based number.
                DataGridView1.Item(0, iRow).Value = iRow + 1
                DataGridView1.Item(1, iRow).Style.BackColor = selColor
                DataGridView1.Item(2, iRow).Value = selColor
            End If
        End If

        DataGridView1.CurrentCell = DataGridView1.Item(0, iRow)

    End Sub


End Class

' Edits a grid of device rows and persists it as one comma-separated text line per row. Add and
' delete keep the serial-number column sequential, and the OK button writes the grid to
' strSavePath before closing. The save and load dialogs reuse the same two routines, which must
' agree on column order. The writer emits fields in the sequence given by order.ItemOrder, and the
' reader rebuilds cells from positions 0 through 8 in that same sequence.
Imports System.IO

Public Class Device_Manage
    ''' <summary>
    ''' Target file for the save done by the OK button; callers set it before showing the form.
    ''' </summary>
    Public strSavePath As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        SaveDeviceListToFile(strSavePath)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prefills the add dialog and, only if it returns OK, builds a row of eight cells in the
    ''' grid's column order.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        AddItemDlg.mtbUid.Text = ""
        ' The default name uses the current row count, so with 3 rows the dialog offers "Name3".
        AddItemDlg.tbName.Text = "Name" + dgviewDevice.Rows.Count().ToString
        Dim res As DialogResult = AddItemDlg.ShowDialog()
        If (res = DialogResult.OK) Then
            Dim datarow As New DataGridViewRow
            Dim cell As DataGridViewCell

            cell = New DataGridViewCheckBoxCell
            cell.Value = True
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            ' The serial is count plus one, so the new row following 3 existing rows gets 4.
            cell.Value = dgviewDevice.Rows.Count + 1
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = AddItemDlg.tbName.Text
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = AddItemDlg.mtbUid.Text
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = AddItemDlg.numChn.Value
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = AddItemDlg.comboType.Text
            ' The Tag keeps the combo's index beside its display text, and saving writes both.
            cell.Tag = AddItemDlg.comboType.SelectedIndex
            datarow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            ' The colour column holds no value; the colour lives only in the cell's back colour.
            cell.Style.BackColor = AddItemDlg.lblColor.BackColor
            datarow.Cells.Add(cell)

            cell = New DataGridViewCheckBoxCell
            cell.Value = True
            datarow.Cells.Add(cell)

            dgviewDevice.Rows.Add(datarow)
        End If

    End Sub

    ''' <summary>
    ''' Removes only the first selected row, then renumbers every remaining row.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgviewDevice.SelectedRows.Count > 0 Then
            dgviewDevice.Rows.Remove(dgviewDevice.SelectedRows.Item(0))

            Dim i As Integer
            ' Renumbering from 1 closes the gap: deleting the second of rows 1 to 4 leaves 1, 2,
            ' 3.
            For i = 0 To dgviewDevice.Rows.Count - 1
                dgviewDevice.Rows(i).Cells(order.ItemOrder.sn).Value = i + 1
            Next

        End If
    End Sub

    Private Sub btClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClear.Click
        dgviewDevice.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing when the file is absent; otherwise it replaces the grid's rows with those read
    ''' from the file.
    ''' </summary>
    Sub LoadDeviceListFromFile(ByVal strFile As String)
        If Not File.Exists(strFile) Then : Exit Sub : End If

        Dim rd As New StreamReader(strFile, System.Text.Encoding.Default)
        Dim arStr() As String
        Dim str As String = ""

        Try
            dgviewDevice.Rows.Clear()
            While Not rd.EndOfStream
                str = rd.ReadLine()
                ' A blank line ends reading, so lines after it are ignored.
                If str.Length = 0 Then : Exit While : End If
                ' Indices 0 to 8 assume nine fields, matching what SaveDeviceListToFile writes.
                arStr = SplitFields(str)
                Dim dr As New DataGridViewRow()
                Dim cell As DataGridViewCell

                cell = New DataGridViewCheckBoxCell
                cell.Value = CBool(arStr(0))
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                cell.Value = arStr(1)
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                cell.Value = arStr(2)
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                cell.Value = arStr(3)
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                cell.Value = arStr(4)
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                cell.Value = arStr(5)
                ' The type index comes back as the text read from the file, not as an integer.
                cell.Tag = arStr(6)
                dr.Cells.Add(cell)

                cell = New DataGridViewTextBoxCell
                ' Rebuilds the colour from the signed integer written by ToArgb on save.
                cell.Style.BackColor = Drawing.Color.FromArgb(CInt(arStr(7)))
                dr.Cells.Add(cell)

                cell = New DataGridViewCheckBoxCell
                cell.Value = CBool(arStr(8))
                dr.Cells.Add(cell)

                dgviewDevice.Rows.Add(dr)
            End While
        Catch ex As Exception

        End Try

        rd.Close()

    End Sub

    ''' <summary>
    ''' Overwrites the file with one line per grid row; the name and type text go through
    ''' QuoteField, and the other fields are written as is.
    ''' </summary>
    Private Sub SaveDeviceListToFile(ByVal strFile As String)
        Dim sw As New StreamWriter(strFile, False, System.Text.Encoding.Default)
        Dim str As String = ""

        For Each drw As DataGridViewRow In dgviewDevice.Rows
            str = drw.Cells.Item(order.ItemOrder.chk).Value
            str &= "," & drw.Cells.Item(order.ItemOrder.sn).Value
            str &= "," & QuoteField(drw.Cells.Item(order.ItemOrder.name).Value)
            str &= "," & drw.Cells.Item(order.ItemOrder.uid).Value
            str &= "," & drw.Cells.Item(order.ItemOrder.chn).Value
            str &= "," & QuoteField(drw.Cells.Item(order.ItemOrder.type).Value)
            str &= "," & drw.Cells.Item(order.ItemOrder.type).Tag
            ' The colour is stored as its ARGB integer so FromArgb can restore it on load.
            str += "," & drw.Cells.Item(order.ItemOrder.color).Style.BackColor.ToArgb()
            str &= "," & drw.Cells.Item(order.ItemOrder.visible).Value

            sw.WriteLine(str)
        Next

        sw.Close()
    End Sub

    Private Sub Device_Manage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Saves to a user-chosen .dat file, starting in the application folder; strSavePath is left
    ''' unchanged.
    ''' </summary>
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        Dim sdlg As New SaveFileDialog
        sdlg.InitialDirectory = Application.StartupPath
        sdlg.Filter = "DAT File (*.dat)|*.dat||"

        If sdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SaveDeviceListToFile(sdlg.FileName())
        End If

    End Sub

    ''' <summary>
    ''' Loading replaces the grid contents only when the user confirms a file.
    ''' </summary>
    Private Sub btLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLoad.Click
        Dim odlg As New OpenFileDialog
        odlg.InitialDirectory = Application.StartupPath
        odlg.Filter = "DAT File (*.dat)|*.dat||"

        If odlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.LoadDeviceListFromFile(odlg.FileName)
        End If
    End Sub
End Class

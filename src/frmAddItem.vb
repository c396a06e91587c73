' A dialog for adding or editing one item: the caller passes stored colour, font and icon strings
' to InitOptions and the key list to FillControlKeysList, shows the form, and after OK reads the
' public fields. An empty string in any field means the item follows the main settings in
' gSettings. cmdOK_Click keeps a colour or font empty whenever it equals the main value, but
' IconField1 is set at the moment the icon changes. The private original fields keep what
' InitOptions loaded, so unchecking a "use main" box restores those values. OK stays enabled only
' while the title is not empty.
Option Strict On
Option Explicit On

Public Class frmAddItem

    ' Vars use for return values after the user has filled the Add/Edit form and pressed the OK button
    Public ControlKeysField As String
    Public ForeColorField As String
    Public BackColorField As String
    Public FontField As String
    Public Font2Field As String
    Public IconField1 As String
    ''' <summary>
    ''' Filled only by InitOptions. When the item had no value of its own, the field holds the
    ''' gSettings value, so unchecking restores the main setting.
    ''' </summary>
    Private mstrOriginalForeColor As String
    Private mstrOriginalBackColor As String
    Private mstrOriginalFont As String
    Private mstrOriginalFont2 As String
    Private mstrOriginalIconField1 As String

    ''' <summary>
    ''' Clears the list first, so a second call replaces the rows rather than adding to them. A
    ''' trailing backslash leaves an empty last segment, which is skipped. Each segment's
    ''' pipe-separated parts become the item text and its subitems.
    ''' </summary>
    Public Sub FillControlKeysList(ByVal strValue As String)
        ' Transfer string like : 1|Right\2|Down\3|Up\ into the ListView

        lvMovementKeys.Items.Clear()
        If strValue <> String.Empty Then
            Dim I As Integer
            Dim SplitItems() As String = strValue.Split("\"c)
            Dim SplitItem() As String
            For I = 0 To SplitItems.Length - 1
                If SplitItems(I) <> String.Empty Then
                    SplitItem = SplitItems(I).Split("|"c)
                    lvMovementKeys.Items.Add(New ListViewItem(SplitItem))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the inverse of FillControlKeysList. Rows ("1","Right") and ("2","Down") give
    ''' "1|Right\2|Down\", with a trailing backslash, and an empty list gives an empty string. The
    ''' item Text is the count column, even though Load displays it second.
    ''' </summary>
    Private Function GetKeysList() As String
        Dim I As Integer
        Dim strTemp As String = String.Empty
        For I = 0 To lvMovementKeys.Items.Count - 1
            strTemp &= lvMovementKeys.Items.Item(I).Text & "|" & lvMovementKeys.Items(I).SubItems(1).Text & "\"
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Ctrl+Enter anywhere triggers OK. PerformClick does nothing while cmdOK is disabled, so an
    ''' empty title still blocks it.
    ''' </summary>
    Private Sub frmAddItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.Control = True Then
            If e.KeyCode = Keys.Enter Then
                cmdOK.PerformClick()
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' AcceptButton makes plain Enter click OK. Column 0 holds the item Text, the count that
    ''' LabelEdit lets the user type. Its DisplayIndex of 1 shows it to the right of the key name,
    ''' while the stored order stays count first.
    ''' </summary>
    Private Sub frmAddItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Language.LocalizeForm(Me)
        Language.LocalizeContextMenu(Me.ContextMenuStrip1)
        Me.AcceptButton = Me.cmdOK
        With Me.lvMovementKeys
            .View = View.Details
            .GridLines = True
            .Columns.Add(Language.GetText(410), 80)
            .Columns.Add(Language.GetText(409), 80)
            .LabelEdit = True
            .AllowColumnReorder = True
            .HeaderStyle = ColumnHeaderStyle.Nonclickable
            .Columns(0).DisplayIndex = 1
            .MultiSelect = False
            .FullRowSelect = True
        End With
    End Sub

    ''' <summary>
    ''' Colours are compared as decimal ARGB strings. If gSettings.ForeColor is "-16777216" and the
    ''' label is opaque black, whose ToArgb is -16777216, the field stays empty and the item follows
    ''' the main colour. The checkboxes are not read here: while one is checked, the labels or
    ''' previews show the main values, so those fields come out empty.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ControlKeysField = GetKeysList()
        If gSettings.ForeColor = Me.lblForeColor.BackColor.ToArgb.ToString Then
            ForeColorField = String.Empty
        Else
            ForeColorField = Me.lblForeColor.BackColor.ToArgb.ToString
        End If
        If gSettings.BackColor = Me.lblBackColor.BackColor.ToArgb.ToString Then
            BackColorField = String.Empty
        Else
            BackColorField = Me.lblBackColor.BackColor.ToArgb.ToString
        End If
        ' Font strings are compared without regard to case, so a font that differs from the main
        ' font only in letter case still counts as the main font.
        If gSettings.MainFont.ToLower = cFunc.ConvertFontToString(lblFontPreview.Font).ToLower Then
            FontField = String.Empty
        Else
            FontField = cFunc.ConvertFontToString(Me.lblFontPreview.Font)
        End If
        If gSettings.MainFont2.ToLower = cFunc.ConvertFontToString(Me.lblFont2Preview.Font).ToLower Then
            Font2Field = String.Empty
        Else
            Font2Field = cFunc.ConvertFontToString(Me.lblFont2Preview.Font)
        End If
        ' Don't take care of icon. It has already been did when the user change it.

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Setting DialogResult before closing makes the caller's ShowDialog return OK, so it knows
        ' to read the public fields.
        Me.Close()
    End Sub

    ''' <summary>
    ''' While the description has focus, Enter must not submit the form. AcceptButton is cleared
    ''' here and restored in txtDescription_LostFocus.
    ''' </summary>
    Private Sub txtDescription_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.GotFocus
        Me.AcceptButton = Nothing
    End Sub

    ''' <summary>
    ''' Plain Enter stays a new line here. Only Ctrl+Enter clicks OK (nothing while OK is greyed).
    ''' </summary>
    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDescription.KeyDown
        If e.KeyCode = Keys.Enter Then
            If e.Control = True Then
                Me.cmdOK.PerformClick()
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub txtDescription_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.LostFocus
        Me.AcceptButton = Me.cmdOK
    End Sub

    ''' <summary>
    ''' Shared by the title, shortcut and description boxes. Only the title decides whether OK is
    ''' enabled, so an empty title blocks saving whatever else is filled in.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged, txtShortcut.TextChanged, txtDescription.TextChanged
        Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
    End Sub

    Private Sub cmdCtrlKeys_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCtrlKeys.Click
        Me.ContextMenuStrip1.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' Each context menu item appends a row with count "1" and a fixed key name, then opens the
    ''' count for editing.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Right"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Left"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Up"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Down"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Home"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "End"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "PgUp"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "PgDn"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Tab"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Enter"}))
        BeginEdit()
    End Sub

    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
        lvMovementKeys.Items.Add(New ListViewItem(New String() {"1", "Space"}))
        BeginEdit()
    End Sub

    Private Sub BeginEdit()
        ' Start to edit the added key by the context (ToolStripMenuItem clicks)
        lvMovementKeys.Focus()
        ' Add appends at the end, so the last item is the row just added. Focus comes first so the
        ' edit box can open in the list.
        lvMovementKeys.Items(lvMovementKeys.Items.Count - 1).BeginEdit()
        Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
    End Sub

    Private Sub lvMovementKeys_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvMovementKeys.AfterLabelEdit
        ' Called when an item on the Movement Key list has been edited
        Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
    End Sub

    ''' <summary>
    ''' Delete goes through the context menu item, so the keyboard and the menu share one removal
    ''' path.
    ''' </summary>
    Private Sub lvMovementKeys_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvMovementKeys.KeyDown
        ' Remove the selected key if pressing Del
        If e.KeyCode = Keys.Delete Then Me.lvMovementKeysContextDelete.PerformClick()
    End Sub

    Private Sub lvMovementKeysContextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMovementKeysContextDelete.Click
        ' Remove a key from the Movement Key list
        If lvMovementKeys.SelectedItems.Count > 0 Then
            lvMovementKeys.Items.Remove(lvMovementKeys.SelectedItems(0))
            Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
            ' Selects the item that holds focus after the removal, so pressing Delete again keeps
            ' removing rows.
            If lvMovementKeys.Items.Count > 0 Then
                lvMovementKeys.FocusedItem.Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both labels, and sender tells which one was clicked. Each label's
    ''' BackColor is the stored colour, even for the foreground label. The dialog starts at the
    ''' current colour, and Cancel leaves it unchanged.
    ''' </summary>
    Private Sub lblForeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblForeColor.Click, lblBackColor.Click
        ' Choose a color for one item only (other than main setting)
        Dim dlgColor As New Windows.Forms.ColorDialog
        Dim o As System.Windows.Forms.Label = CType(sender, Label)
        dlgColor.Color = o.BackColor
        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            o.BackColor = dlgColor.Color
            Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
        End If
    End Sub

    Private Sub cmdChangeFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChangeFont.Click
        ' Change the current font for one item only
        Dim FD As New FontDialog
        FD.Font = Me.lblFontPreview.Font
        If FD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.lblFontPreview.Font = FD.Font
            Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
        End If
    End Sub

    Private Sub cmdChangeFont2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChangeFont2.Click
        ' Change the current font (2) for one item only
        Dim FD As New FontDialog
        FD.Font = Me.lblFont2Preview.Font
        If FD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.lblFont2Preview.Font = FD.Font
            ' The description box also takes font 2, so the user sees how the description will
            ' look.
            Me.txtDescription.Font = FD.Font
            Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
        End If
    End Sub

    ''' <summary>
    ''' InitOptions fills the original font fields, so it must run before this box is unchecked. The
    ''' change buttons are disabled while the main fonts are in use, so the previews can only hold
    ''' the main fonts then.
    ''' </summary>
    Private Sub chkUseMainFont_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMainFont.CheckedChanged
        ' Check if the user wants to use the main fonts - Reset current selection in such cases
        If Me.chkUseMainFont.Checked Then
            Me.lblFontPreview.Font = cFunc.ConvertStringToFont(gSettings.MainFont)
            Me.lblFont2Preview.Font = cFunc.ConvertStringToFont(gSettings.MainFont2)
        Else
            Me.lblFontPreview.Font = cFunc.ConvertStringToFont(mstrOriginalFont)
            Me.lblFont2Preview.Font = cFunc.ConvertStringToFont(mstrOriginalFont2)
        End If
        Me.txtDescription.Font = Me.lblFont2Preview.Font
        Me.cmdChangeFont.Enabled = Not Me.chkUseMainFont.Checked
        Me.cmdChangeFont2.Enabled = Not Me.chkUseMainFont.Checked
        Me.cmdOK.Enabled = Me.txtTitle.Text <> String.Empty
    End Sub

    ''' <summary>
    ''' Colour strings must be decimal integers, as cmdOK_Click writes them, because CInt parses
    ''' them for Color.FromArgb. For example, "-16777216" gives opaque black.
    ''' </summary>
    Public Sub InitOptions(ByVal strForeColor As String, ByVal strBackColor As String, ByVal strFont As String, ByVal strFont2 As String, ByVal strIcon1 As String)

        ' -- Set colors

        If strForeColor = String.Empty Then
            Me.lblForeColor.BackColor = System.Drawing.Color.FromArgb(CInt(gSettings.ForeColor))
            mstrOriginalForeColor = gSettings.ForeColor
        Else
            Me.lblForeColor.BackColor = System.Drawing.Color.FromArgb(CInt(strForeColor))
            mstrOriginalForeColor = strForeColor
        End If
        If strBackColor = String.Empty Then
            Me.lblBackColor.BackColor = System.Drawing.Color.FromArgb(CInt(gSettings.BackColor))
            mstrOriginalBackColor = gSettings.BackColor
        Else
            Me.lblBackColor.BackColor = System.Drawing.Color.FromArgb(CInt(strBackColor))
            mstrOriginalBackColor = strBackColor
        End If

        ' The box is checked only when both colours are empty. If only one is empty, that one
        ' shows the main value and the labels stay editable. The originals are stored above before
        ' Checked is set, so a CheckedChanged call fired here already sees them.
        If strForeColor = String.Empty AndAlso strBackColor = String.Empty Then
            ' This item uses main colors ... Disable the color labels
            Me.chkUseMainColors.Checked = True
            Me.lblForeColor.Enabled = False
            Me.lblBackColor.Enabled = False
        Else
            Me.chkUseMainColors.Checked = False
            Me.lblForeColor.Enabled = True
            Me.lblBackColor.Enabled = True
        End If

        ' -- Set font

        Me.chkUseMainFont.Checked = strFont = String.Empty AndAlso strFont2 = String.Empty

        If strFont = String.Empty Then
            Me.lblFontPreview.Font = cFunc.ConvertStringToFont(gSettings.MainFont)
            mstrOriginalFont = gSettings.MainFont
        Else
            Me.lblFontPreview.Font = cFunc.ConvertStringToFont(strFont)
            mstrOriginalFont = strFont
        End If
        If strFont2 = String.Empty Then
            Me.lblFont2Preview.Font = cFunc.ConvertStringToFont(gSettings.MainFont2)
            mstrOriginalFont2 = gSettings.MainFont2
        Else
            Me.lblFont2Preview.Font = cFunc.ConvertStringToFont(strFont2)
            mstrOriginalFont2 = strFont2
        End If
        Me.txtDescription.Font = Me.lblFont2Preview.Font

        ' -- Set icon

        If strIcon1 = String.Empty Then
            Me.picIcon1.Image = frmMain.tvTreeView1.DefaultImageList.Images.Item("<k3>")
            mstrOriginalIconField1 = String.Empty
            IconField1 = String.Empty
            Me.picIcon1.Enabled = False
            Me.chkUseDefaultIcons.Checked = True
        Else
            Me.picIcon1.Enabled = True
            Me.chkUseDefaultIcons.Checked = False
            Me.picIcon1.ImageLocation = strIcon1
            mstrOriginalIconField1 = strIcon1
            IconField1 = strIcon1
        End If

    End Sub

    ''' <summary>
    ''' Unchecking restores the colours that InitOptions loaded, so choices picked with the dialog
    ''' before checking are lost.
    ''' </summary>
    Private Sub chkUseMainColors_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseMainColors.CheckedChanged
        ' Check if the user wants to use the main foreColor and backColor - Reset current selection in such cases
        If chkUseMainColors.Checked Then
            Me.lblForeColor.BackColor = System.Drawing.Color.FromArgb(CInt(gSettings.ForeColor))
            Me.lblBackColor.BackColor = System.Drawing.Color.FromArgb(CInt(gSettings.BackColor))
            Me.lblForeColor.Enabled = False
            Me.lblBackColor.Enabled = False
        Else
            Me.lblForeColor.BackColor = System.Drawing.Color.FromArgb(CInt(mstrOriginalForeColor))
            Me.lblBackColor.BackColor = System.Drawing.Color.FromArgb(CInt(mstrOriginalBackColor))
            Me.lblForeColor.Enabled = True
            Me.lblBackColor.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Loading the file as an Icon both checks that it is a valid .ico and gives the bitmap to
    ''' show. If loading fails, a message appears and IconField1 keeps its previous value. The path
    ''' is stored in lower case.
    ''' </summary>
    Private Sub picIcon1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picIcon1.Click
        ' Choose custom icon
        Dim OFD As New OpenFileDialog
        OFD.Filter = "Icon Files|*.ico"
        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim objicon As New System.Drawing.Icon(OFD.FileName)
                picIcon1.Image = objicon.ToBitmap
                objicon.Dispose()
                Me.picIcon1.Refresh()
                Me.IconField1 = OFD.FileName.ToLower
            Catch ex As Exception
                MessageBox.Show(Me, Language.GetText(921), Common.gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checking clears IconField1 so the item uses the default icon. Unchecking reloads the picture
    ''' from the original path through ImageLocation and restores that path as the field.
    ''' </summary>
    Private Sub chkUseDefaultIcons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseDefaultIcons.CheckedChanged
        ' Check if the user wants to use the default icon - Reset current selection in such case
        If chkUseDefaultIcons.Checked Then
            picIcon1.Image = frmMain.tvTreeView1.DefaultImageList.Images.Item("<k3>")
            Me.IconField1 = String.Empty
            picIcon1.Enabled = False
            picIcon1.BorderStyle = BorderStyle.None
        Else
            picIcon1.ImageLocation = mstrOriginalIconField1
            Me.IconField1 = mstrOriginalIconField1
            picIcon1.Enabled = True
            picIcon1.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

    ''' <summary>
    ''' The row is removed and inserted one place higher, with redraw suspended in between. It is
    ''' then selected and focused again, so repeated clicks keep moving the same row. The first row
    ''' is left where it is.
    ''' </summary>
    Private Sub lvMovementKeysContextMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMovementKeysContextMoveUp.Click
        ' Move up the selected key
        If lvMovementKeys.SelectedItems.Count > 0 Then
            Dim SelectedItem As ListViewItem = lvMovementKeys.SelectedItems(0)
            Dim I As Integer = SelectedItem.Index
            If I > 0 Then
                lvMovementKeys.BeginUpdate()
                SelectedItem.Remove()
                lvMovementKeys.Items.Insert(I - 1, SelectedItem)
                SelectedItem.Selected = True
                SelectedItem.Focused = True
                SelectedItem.EnsureVisible()
                lvMovementKeys.EndUpdate()
            End If
        End If
    End Sub

    Private Sub lvMovementKeysContextMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMovementKeysContextMoveDown.Click
        ' Move down the selected key
        If lvMovementKeys.SelectedItems.Count > 0 Then
            Dim SelectedItem As ListViewItem = lvMovementKeys.SelectedItems(0)
            Dim I As Integer = SelectedItem.Index
            ' The last row can't move down. For A,B,C, moving A (index 0) removes it to give B,C,
            ' and inserting at 1 gives B,A,C.
            If I < lvMovementKeys.Items.Count - 1 Then
                lvMovementKeys.BeginUpdate()
                SelectedItem.Remove()
                lvMovementKeys.Items.Insert(I + 1, SelectedItem)
                SelectedItem.Selected = True
                SelectedItem.Focused = True
                SelectedItem.EnsureVisible()
                lvMovementKeys.EndUpdate()
            End If
        End If
    End Sub
End Class

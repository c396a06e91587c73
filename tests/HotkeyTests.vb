''' <summary>
''' The global hotkeys, pressed on the X display (xdotool) and received through the
''' stand-in of user32.dll, as in the running program.
''' </summary>
Public Class HotkeyTests
    Private Shared Sub PressKeys(ByVal strKeys As String)
        Process.Start("xdotool", "key " & strKeys).WaitForExit()
    End Sub

    ''' <summary>
    ''' Another program's text box, holding strText with the caret at its end.
    ''' </summary>
    Private Shared Function OpenTarget(ByVal strText As String) As TextBox
        Dim frmTarget As New Form With {.Text = "target"}
        Dim txtTarget As New TextBox With {.Dock = DockStyle.Fill}
        frmTarget.Controls.Add(txtTarget)
        frmTarget.Show()
        Pump()
        Process.Start("xdotool", "windowfocus --sync " & frmTarget.Handle.ToString()).WaitForExit()
        txtTarget.Focus()
        txtTarget.Text = strText
        txtTarget.SelectionStart = strText.Length
        Pump()
        Return txtTarget
    End Function

    <Fact>
    Public Sub Hotkey1ShowsHiddenWindow()
        Dim frm As frmMain = StartMainWindow()
        frm.Hide()

        PressKeys("shift+F9")
        Pump(1000)

        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub Hotkey2ReplacesTypedShortcutAndLeavesAnUnknownOne()
        Dim frm As frmMain = StartMainWindow()

        ' With nothing to copy, the clipboard holds no text after the copy: nothing is typed.
        For Each astrCase As String() In {({"say hlo", "say Hello, how are you?"}), ({"say xyz", "say xyz"}), ({"", ""})}
            Clipboard.Clear()
            Dim txtTarget As TextBox = OpenTarget(astrCase(0))

            PressKeys("shift+F10")
            Pump(2000)

            Assert.Equal(astrCase(1), txtTarget.Text)
            txtTarget.FindForm().Close()
        Next
    End Sub

    <Fact>
    Public Sub Hotkey3RepeatsLastInsertion()
        Dim frm As frmMain = StartMainWindow()
        GetType(frmMain).GetField("mstrLastInsertion", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, "again")
        Dim txtTarget As TextBox = OpenTarget("say ")

        PressKeys("shift+F11")
        Pump(2000)

        Assert.Equal("say again", txtTarget.Text)
        txtTarget.FindForm().Close()
    End Sub

    <Fact>
    Public Sub TakenHotkeySaysSo()
        Dim frm As frmMain = StartMainWindow()
        Dim lstTexts As List(Of String) = OnDialog("MessageBoxForm", Sub(f) f.Close())

        gSettings.Hotkey2 = gSettings.Hotkey1
        CallPrivate(frm, "RegisterHotkey", 2)
        Pump()

        Assert.Contains(lstTexts, Function(s) s.Contains("Shift + F9"))
    End Sub
End Class

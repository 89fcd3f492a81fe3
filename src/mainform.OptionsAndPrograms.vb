' Handles the option and file-transfer controls on the main form. Each option control copies its
' value into a field of xmlUtilfil0 and then calls saveone, so every change is written as soon as
' it is made. The transfer buttons start an external sync program with a control file under
' NetPath and show a refresh label. The refresh buttons, and form activation for the second list,
' reload the XML file lists from NetPath plus the folder name.
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    Private Sub refreshBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshBut.Click
        ' refreshLabel1 is shown by Button1 and explorerBut1 to mark this list as possibly stale,
        ' so reloading the list is what hides it again.
        fileFillList(fileListBox1, NetPath & filefolder, "*.XML ", 0)
        fileListBox1.Refresh()
        refreshLabel1.Visible = False
    End Sub

    Private Sub stockfileBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles stockfileBox.Leave
        ' Leave fires whenever focus moves off the box, even if the text is unchanged. Blank or
        ' whitespace-only text leaves the previously saved stock file in place.
        If Trim(stockfileBox.Text) <> "" Then
            xmlUtilfil0.xmlstockfile0 = stockfileBox.Text
            ' Every option handler passes these same arguments to saveone, so a change to the save
            ' call has to be made in all of them.
            saveone("xmlUtilfil.fil", 0, 1, 33, utln)
        End If
    End Sub


    Private Sub devdockCh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles devdockCh.CheckedChanged
        If devdockCh.Checked = True Then
            xmlUtilfil0.devdock0 = "1"
        Else : xmlUtilfil0.devdock0 = "0"
        End If
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub pntCk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pntCk.CheckedChanged
        ' Flags are stored as the strings "1" and "0", not as Booleans, matching devdockCh.
        xmlUtilfil0.printord0 = If(pntCk.Checked, "1", "0")
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub KillCk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KillCk.CheckedChanged
        xmlUtilfil0.killord0 = If(KillCk.Checked, "1", "0")
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    ' Each radio writes only its own flag, as devdockCh does; the radio being cleared fires too.
    Private Sub OptCk1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCk1.CheckedChanged
        xmlUtilfil0.Invtyp0 = If(OptCk1.Checked, "1", "0")
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub OptCk2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCk2.CheckedChanged
        xmlUtilfil0.Jobtyp0 = If(OptCk2.Checked, "1", "0")
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub OptCk3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCk3.CheckedChanged
        xmlUtilfil0.Qottyp0 = If(OptCk3.Checked, "1", "0")
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub prefixBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles prefixBox.Leave
        ' As the stock file: a blank prefix is not saved.
        If Trim(prefixBox.Text) <> "" Then
            xmlUtilfil0.xmlPrefix0 = prefixBox.Text
            saveone("xmlUtilfil.fil", 0, 1, 33, utln)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' If Process.Start throws, for example because the executable is absent, control jumps to
        ' L0. Exit Sub keeps the success path from reaching the message.
        On Error GoTo L0
        System.Diagnostics.Process.Start("C:\Program Files (x86)\Ipswitch\WS_FTP 12\ftpsync.exe", NetPath & "inbw.ctl")
        refreshLabel1.Visible = True
        Exit Sub
' Resume Next here stops an error raised while showing the message from propagating out of the
' handler.
L0:     On Error Resume Next
        MsgBox("PROGRAM FILE COULD NOT LOAD C:\Program Files (x86)\Ipswitch\WS_FTP 12\ftpsync.exe")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo L0
        ' The outbound control file pairs with the second list, so refreshLabel2 is the one
        ' flagged.
        System.Diagnostics.Process.Start("C:\Program Files (x86)\Ipswitch\WS_FTP 12\ftpsync.exe", NetPath & "outbw.ctl")
        refreshLabel2.Visible = True
        Exit Sub
L0:     On Error Resume Next
        MsgBox("PROGRAM FILE COULD NOT LOAD C:\Program Files (x86)\Ipswitch\WS_FTP 12\ftpsync.exebw")
    End Sub

    Private Sub refreshBut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshBut2.Click
        fileFillList(fileListBx2, NetPath & filefolder2, "*.XML ", 0)
        fileListBx2.Refresh()
        refreshLabel2.Visible = False
    End Sub

    Private Sub explorerBut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles explorerBut1.Click
        refreshLabel1.Visible = True
        ' The quotes keep a folder path that contains spaces as one argument to explorer. The
        ' label is shown first because files may change while the folder is open.
        x1 = Shell("explorer.exe """ & NetPath & filefolder & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub explorerBut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles explorerBut2.Click
        refreshLabel2.Visible = True
        x1 = Shell("explorer.exe """ & NetPath & filefolder2 & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub invloadbut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles invloadbut.Click
        refreshLabel2.Visible = True
        ' Launching the invoice program also marks the second list as needing a refresh.
        loadprogramNoDir("Invoice.exe")
    End Sub

    Private Sub mainform_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form regains focus, so the second list reloads on its own
        ' after the user returns from another window.
        fileFillList(fileListBx2, NetPath & filefolder2, "*.XML ", 0)
        fileListBx2.Refresh()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block ensures the base Dispose runs even if disposing components throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

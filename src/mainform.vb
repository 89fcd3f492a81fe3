' Loads a company's settings and data files, then lists the XML files found in two folders under
' the network path so the user can select files from the first list and either delete them or run
' each through one of two parsers. Loading runs in a fixed order: it reads the utility record,
' uses the company number to pick the business path and name, and picks the memo stock path. It
' then loads the setup, customer, header and stock files, and creates the year's sales file if it
' is missing. The delete and process handlers share one shape: disable the form, act on each
' selected file, then refill both lists and hide the refresh labels. Values such as NetPath,
' textstr and the loaded records are shared with code outside this class.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    Private printCond As Integer
    Private Ivtot As Decimal, ivtax As Decimal
    Private x1 As Integer
    ''' <summary>
    ''' Both folders are relative to NetPath. filefolder is shown in fileListBox1, and it is the
    ''' folder the delete and process buttons work on. filefolder2 is shown only in fileListBx2.
    ''' </summary>
    Public filefolder As String = "XML-In\"
    Public filefolder2 As String = "XML\"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub mainform_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim loadname As String = "Util.fil"
        Dim x As Integer = 0, y As Integer = 1
        Dim inFolder As DirectoryInfo
        Dim salesFile As FileInfo


        ' The Utilfile0 fields read below are used only after this load.
        rwmod.loadNoPath(loadname, x, y, 2, utln)
        computer = Trim(Utilfile0.ComputerNum0)
        ' tagCompany is set to 1 at the end of this block, so the company is chosen only once
        ' while it stays 1. A CompanyNum0 outside 1 to 10 matches no branch, so the path and
        ' bizName are left as they were, but tagCompany still becomes 1.
        If tagCompany = 0 Then

            If Val(Utilfile0.CompanyNum0) = 1 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath10))
                bizName = Trim(Utilfile0.Bname10)
            End If
            If Val(Utilfile0.CompanyNum0) = 2 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath20))
                bizName = Trim(Utilfile0.Bname20)
            End If
            If Val(Utilfile0.CompanyNum0) = 3 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath30))
                bizName = Trim(Utilfile0.Bname30)
            End If
            If Val(Utilfile0.CompanyNum0) = 4 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath40))
                bizName = Trim(Utilfile0.Bname40)
            End If
            If Val(Utilfile0.CompanyNum0) = 5 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath50))
                bizName = Trim(Utilfile0.Bname50)
            End If
            If Val(Utilfile0.CompanyNum0) = 6 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath60))
                bizName = Trim(Utilfile0.Bname60)
            End If
            If Val(Utilfile0.CompanyNum0) = 7 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath70))
                bizName = Trim(Utilfile0.Bname70)
            End If
            If Val(Utilfile0.CompanyNum0) = 8 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath80))
                bizName = Trim(Utilfile0.Bname80)
            End If
            If Val(Utilfile0.CompanyNum0) = 9 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath90))
                bizName = Trim(Utilfile0.Bname90)
            End If
            If Val(Utilfile0.CompanyNum0) = 10 Then
                rwmod.LoadNetPath(Trim(Utilfile0.Bpath100))
                bizName = Trim(Utilfile0.Bname100)
            End If

            tagCompany = 1
        End If

        '==========Commpany STock PAth that holds Memo stock===========
        If Val(Utilfile0.memoCompanyNum0) = 0 Then Utilfile0.memoCompanyNum0 = Utilfile0.CompanyNum0
        If Val(Utilfile0.memoCompanyNum0) = 1 Then memoPath = Trim(Utilfile0.Bpath10)
        If Val(Utilfile0.memoCompanyNum0) = 2 Then memoPath = Trim(Utilfile0.Bpath20)
        If Val(Utilfile0.memoCompanyNum0) = 3 Then memoPath = Trim(Utilfile0.Bpath30)
        If Val(Utilfile0.memoCompanyNum0) = 4 Then memoPath = Trim(Utilfile0.Bpath40)
        If Val(Utilfile0.memoCompanyNum0) = 5 Then memoPath = Trim(Utilfile0.Bpath50)
        If Val(Utilfile0.memoCompanyNum0) = 6 Then memoPath = Trim(Utilfile0.Bpath60)
        If Val(Utilfile0.memoCompanyNum0) = 7 Then memoPath = Trim(Utilfile0.Bpath70)
        If Val(Utilfile0.memoCompanyNum0) = 8 Then memoPath = Trim(Utilfile0.Bpath80)
        If Val(Utilfile0.memoCompanyNum0) = 9 Then memoPath = Trim(Utilfile0.Bpath90)
        If Val(Utilfile0.memoCompanyNum0) = 10 Then memoPath = Trim(Utilfile0.Bpath100)
        '==============================================================

        Me.Text = CurDir() & "\ BwViewer - " & bizName & " - " & NetPath & filefolder
        loaddate()
        TaxYearSet()
        ' From here to the end of the handler, a failing statement does not stop the load.
        ' Execution continues with the next line, so a folder or file that fails to load leaves no
        ' message.
        On Error Resume Next
        inFolder = New DirectoryInfo(NetPath & filefolder)
        If inFolder.Exists = False Then
            MkDir(NetPath & filefolder)
        End If
        inFolder = Nothing
        Cursor = Cursors.WaitCursor

        rwmod.fileFillList(fileListBox1, NetPath & filefolder, "*.XML ", 0)
        rwmod.fileFillList(fileListBx2, NetPath & filefolder2, "*.XML ", 0)
        ' The pin and invoice setup files are named per computer, so a computer value "2" loads
        ' "pinSetup2.fil". AllSetup.fil is one file for all computers.
        loadname = "pinSetup" & computer & ".fil"
        x = 0 : y = 1
        rwmod.loadone(loadname, x, y, 26, pinsetupln)
        loadname = "AllSetup.fil"
        x = 0 : y = 1
        rwmod.loadone(loadname, x, y, 6, SUln)
        loadname = "InvSetup" & computer & ".fil"
        x = 0 : y = 1
        rwmod.loadone(loadname, x, y, 7, compsetupln)
        loadname = "xmlUtilfil.fil"
        x = 0 : y = 1
        rwmod.loadone(loadname, x, y, 33, utln)

        ' These three boxes are only ever checked, never cleared, so a value other than 1 leaves
        ' the box as the designer set it. The print, kill and devdock boxes below are set either
        ' way.
        If Val(xmlUtilfil0.Invtyp0) = 1 Then OptCk1.Checked = True
        If Val(xmlUtilfil0.Jobtyp0) = 1 Then OptCk2.Checked = True
        If Val(xmlUtilfil0.Qottyp0) = 1 Then OptCk3.Checked = True
        prefixBox.Text = xmlUtilfil0.xmlPrefix0

        stockfileBox.Text = xmlUtilfil0.xmlstockfile0
        If Val(xmlUtilfil0.printord0) = 1 Then
            pntCk.Checked = True
        Else
            pntCk.Checked = False
        End If

        If Val(xmlUtilfil0.killord0) = 1 Then
            KillCk.Checked = True
        Else
            KillCk.Checked = False
        End If
        If Val(xmlUtilfil0.devdock0) = 1 Then
            devdockCh.Checked = True
        Else
            devdockCh.Checked = False
        End If


        ' H is passed to loadone and then compared with custendi. The customer data is loaded
        ' again through Loadcust only when H exceeds custendi and subfind is 0.
        loadname = "Anamedata.bw3" : rwmod.loadone(loadname, H, 0, 0, custln)
        If H > custendi And subfind = 0 Then Loadcust("Anamedata.bw3", custendi, custln)

        rwmod.LOADHEAD() ' load header file
        rwmod.LOADpartFile(Trim(xmlUtilfil0.xmlstockfile0) & ".Pbr", partarayENDI, 448)

        ' The sales file name is the trimmed stock file name plus taxyear plus ".Pbs", so each tax
        ' year gets its own file. TaxYearSet runs earlier in this handler, before this name is
        ' built. A missing file is built from the matching ".Pbr" stock file.
        salesFile = New FileInfo(NetPath & Trim(xmlUtilfil0.xmlstockfile0) & taxyear & ".Pbs")
        If salesFile.Exists = False Then
            MsgBox("Starting a new Sales file for this year. This may take a minute or two ", MsgBoxStyle.Information)
            Cursor = Cursors.WaitCursor
            resetsalesFile(Trim(xmlUtilfil0.xmlstockfile0) & ".Pbr", Trim(xmlUtilfil0.xmlstockfile0) & taxyear & ".Pbs", 0, 0, saleLn)
        End If
        salesFile = Nothing
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Indexes run from 0 to Count - 1, so every item is selected. With an empty list the loop does
    ''' not run.
    ''' </summary>
    Public Sub selectBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectBut.Click
        Dim x As Integer, max As Integer = fileListBox1.Items.Count
        For x = 1 To max
            fileListBox1.SetSelected((x - 1), True)
        Next
    End Sub

    Private Sub delBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelBut.Click
        Dim Result As Integer
        Dim fname As String
        ' The check fails when nothing is selected or when the selected item's text is blank.
        If fileListBox1.SelectedIndex = -1 Or Trim(fileListBox1.Text) = "" Then

            Result = MsgBox("No File was selected", MsgBoxStyle.Critical)
            Exit Sub

        End If
        ' DefaultButton2 makes Cancel the default, so pressing Enter does not delete anything.
        Result = MsgBox("DANGER Selected Files will be DELETED", _
                            MsgBoxStyle.Critical + _
                            MsgBoxStyle.OkCancel + _
                            MsgBoxStyle.DefaultButton2)

        If Result = vbCancel Then Exit Sub

        fileListBox1.Focus()
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Me.Enabled = False
        ' A file that cannot be deleted is skipped without any message, and the loop goes on to
        ' the next selected index.
        On Error Resume Next
        For Each idx As Integer In fileListBox1.SelectedIndices

            fname = fileListBox1.Items(idx).ToString()
            Kill(NetPath & filefolder & fname)


        Next idx

        Me.Enabled = True
        loadnote.Visible = False
        ' Both lists are refilled from disk, so they show the folders as they are after the
        ' deletions.
        rwmod.fileFillList(fileListBox1, NetPath & filefolder, "*.XML ", 0)
        rwmod.fileFillList(fileListBx2, NetPath & filefolder2, "*.XML ", 0)
        fileListBox1.Refresh()
        fileListBx2.Refresh()
        refreshLabel1.Visible = False
        refreshLabel2.Visible = False
        Activate()
        BringToFront()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each selected file is read in full and then routed by its name prefix. A file that fails to
    ''' read is reported and skipped, and the rest are still processed.
    ''' </summary>
    Private Sub makeBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles makeBut.Click
        Dim result As Integer
        Dim fname As String

        If fileListBox1.SelectedIndex = -1 Or Trim(fileListBox1.Text) = "" Then

            result = MsgBox("No File was selected", MsgBoxStyle.Critical)
            Exit Sub

        End If

        fileListBox1.Focus()
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Me.Enabled = False
        On Error Resume Next
        For Each idx As Integer In fileListBox1.SelectedIndices
            fname = fileListBox1.Items(idx).ToString()

            ' The last four characters (the ".XML" extension) are dropped before BCaseF is
            ' applied. For example, "po_17.xml" becomes BCaseF("po_17").
            xmlName = BCaseF(Mid(fname, 1, Len(fname) - 4))
            textstr = " " 'clear string buffer
            ' The whole file is read into textstr before either parser is called. A file that
            ' can't be read is named and skipped.
            Err.Clear()
            textstr = My.Computer.FileSystem.ReadAllText(NetPath & filefolder & fname)
            If Err.Number <> 0 Then MsgBox(NetPath & filefolder & fname & " could not be read " & Str(Err.Number) & " - " & Err.Description) : Continue For
            ' The prefix test ignores case: "po_17" gives "PO_", so getxml handles it, while any
            ' other name goes to getWebXml. Both parsers get the file name, and the file's
            ' contents are already in textstr.
            If UCase(Mid(xmlName, 1, 3)) = "PO_" Then
                getxml(fname)
            Else
                getWebXml(fname)
            End If


        Next idx

        ' The form is re-enabled and both lists are refilled only after every selected file has
        ' been handled, so the lists show the folders as they are after processing.
        Me.Enabled = True
        loadnote.Visible = False
        rwmod.fileFillList(fileListBox1, NetPath & filefolder, "*.XML ", 0)
        rwmod.fileFillList(fileListBx2, NetPath & filefolder2, "*.XML ", 0)
        fileListBox1.Refresh()
        fileListBx2.Refresh()
        refreshLabel1.Visible = False
        refreshLabel2.Visible = False
        Activate()
        BringToFront()
        Cursor = Cursors.Default
    End Sub

End Class

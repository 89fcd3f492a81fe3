Partial Class mainform
    Inherits System.Windows.Forms.Form

    Friend WithEvents biznamelabel As System.Windows.Forms.Label
    Friend WithEvents makeBut As System.Windows.Forms.Button
    Friend WithEvents loadnote As System.Windows.Forms.Label
    Friend WithEvents selectBut As System.Windows.Forms.Button
    Friend WithEvents DelBut As System.Windows.Forms.Button
    Friend WithEvents PrintBut As System.Windows.Forms.Button
    Friend WithEvents viewBut As System.Windows.Forms.Button
    Friend WithEvents PrintDoc1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents prefixBox As System.Windows.Forms.TextBox
    Friend WithEvents OptCk3 As System.Windows.Forms.RadioButton
    Friend WithEvents OptCk2 As System.Windows.Forms.RadioButton
    Friend WithEvents OptCk1 As System.Windows.Forms.RadioButton
    Friend WithEvents KillCk As System.Windows.Forms.CheckBox
    Friend WithEvents pntCk As System.Windows.Forms.CheckBox
    Friend WithEvents refreshBut As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents stockfileBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents C1BarCode1 As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents devdockCh As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents refreshBut2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents explorerBut1 As System.Windows.Forms.Button
    Friend WithEvents explorerBut2 As System.Windows.Forms.Button
    Friend WithEvents invloadbut As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents refreshLabel1 As System.Windows.Forms.Label
    Friend WithEvents refreshLabel2 As System.Windows.Forms.Label
    Friend WithEvents fileListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents fileListBx2 As System.Windows.Forms.ListBox

End Class

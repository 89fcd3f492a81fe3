''' <summary>
''' The values the forms, rwmod and the print code share, the records they read and write, and
''' the record lengths of the files.
''' </summary>
Public Module globals
    ' Record lengths: each equals its structure's fixed field lengths added up.
    Public Const utln As Integer = 1009
    Public Const pinsetupln As Integer = 17
    Public Const SUln As Integer = 42
    Public Const compsetupln As Integer = 70
    Public Const custln As Integer = 576
    Public Const IvTopLn As Integer = 624
    Public Const IvbotLn As Integer = 20 * 128
    Public Const Ivbot2Ln As Integer = 60 * 128
    Public Const saleLn As Integer = 13 * 48

    ' Scratch text, the order file's text and its name.
    Public Rub As String
    Public textstr As String
    Public xmlName As String
    ' The company's data folder and the folder of the company that holds memos.
    Public NetPath As String
    Public memoPath As String
    Public computer As String
    Public bizName As String
    Public tagCompany As Integer
    Public subfind As Integer
    Public H As Integer
    ' Record counts of the customer and part files loaded.
    Public custendi As Integer
    Public partarayENDI As Integer
    ' The invoice book prefix and the invoice number taken in it.
    Public Pre As String
    Public InvNumber As Integer
    Public I As Integer
    Public J As Integer
    ' P: 1 prints a delivery docket, 2 a pick slip. Q: the body's bottom limit, 0 when the page
    ' continues.
    Public P As Integer
    Public Q As Integer
    Public tot As Decimal
    Public tax As Decimal
    Public temptot As Decimal
    Public subtot As Decimal
    Public Gtot As Decimal
    ' viewtype picks the print routine; copys is how many copies of a docket are printed.
    Public viewtype As Integer
    Public copys As Integer
    Public pageNum As Integer
    Public exportboxs As Integer
    Public emailType As Integer
    Public xmlCleantag As Integer
    Public taxyear As Integer
    Public dateday0 As String
    Public datemonth0 As String
    Public dateyear0 As String
    Public datedash0 As String
    Public LogoImage As Bitmap
    Public payImage1 As Bitmap
    Public payImage2 As Bitmap
    Public payImage3 As Bitmap
    Public payImage4 As Bitmap

    Public Utilfile0 As Utilrec
    Public xmlUtilfil0 As xmlUtilrec
    Public pinSetup0 As pinSetuprec
    Public AllSetup0 As AllSetuprec
    Public CompSetup0 As CompSetuprec
    Public HEAD0(18) As HEADrec
    Public partrec0 As Partrec
    Public part0() As Partrec
    Public parttemp0() As Partrec
    Public linkpartrec0 As Partrec
    Public custrec0 As custrec
    Public CHECKcust0 As custrec
    Public custaray0() As custrec
    Public custtemparay0() As custrec
    Public contactaray0 As contactrec
    Public IvTopRec0 As InvTop
    Public ivlist0(80) As InvLine
    Public plist0() As InvLine
    Public IvBot10 As InvBotRec
    Public IvBot20 As InvBotRec
    Public salefileRec0 As salefile
    Public memo0 As memotext
    Public notes0 As notestext
    Public memorec0 As memorec
    Public mtemprec0 As memorec
    Public PartBuild0() As Buildrec
    Public Buildrec0 As Buildrec
    Public cat0() As OtherRec
    Public CATREC0 As OtherRec
    Public bank0() As OtherRec
    Public custbank0 As OtherRec
    Public hotkey0() As OtherRec
    Public PhSetup0 As OtherRec
    Public suppRec0 As OtherRec
    Public strivbot10 As OtherRec
    Public rcb0 As OtherRec
    Public pgroup0() As OtherRec
    Public jClass0() As OtherRec
    Public User0() As OtherRec
End Module

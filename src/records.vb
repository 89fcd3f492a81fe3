''' <summary>
''' The fixed-length records of the data files. Each is read and written whole with FileGet and
''' FilePut in Random mode, and the part, customer and invoice line files are also read as text
''' and sliced by column, so the field order and lengths give exactly those columns.
''' </summary>

''' <summary>A stock part, 448 bytes: the columns of rwmod.LOADpartFile.</summary>
Public Structure Partrec
    ''' <summary>
    ''' Each width below is a column span of the text line, so the spans run on from one another:
    ''' this field is columns 1-5, and the widths add to 448. routines.resetsalesFile divides the
    ''' stock file's length by 448 to count parts, so a width changed here moves every later column
    ''' and breaks that count.
    ''' </summary>
    <VBFixedString(5)> Public recordNum0 As String
    <VBFixedString(15)> Public groupNam0 As String
    ''' <summary>
    ''' Columns 21-35, after the 5-byte record number and the 15-byte group; InvLine.partnum0 and
    ''' Buildrec.partnum0 have the same width, so a part number fits in them unchanged.
    ''' </summary>
    <VBFixedString(15)> Public partnum0 As String
    ''' <summary>
    ''' Columns 36-80; the 45 bytes match InvLine.partname0 and Buildrec.partname0.
    ''' </summary>
    <VBFixedString(45)> Public partname0 As String
    <VBFixedString(20)> Public catalogNum0 As String
    <VBFixedString(15)> Public LinkPartNum0 As String
    <VBFixedString(6)> Public LinkPartQut0 As String
    <VBFixedString(5)> Public LinkPartrecnum0 As String
    ''' <summary>
    ''' The eight one-byte fields from here to AskCostAt0 fill columns 127-134.
    ''' </summary>
    <VBFixedString(1)> Public minstk0 As String
    <VBFixedString(1)> Public Points0 As String
    <VBFixedString(1)> Public Musthave0 As String
    <VBFixedString(1)> Public Build0 As String
    <VBFixedString(1)> Public AskQut0 As String
    <VBFixedString(1)> Public AskPrice0 As String
    <VBFixedString(1)> Public AskDiscount0 As String
    <VBFixedString(1)> Public AskCostAt0 As String
    <VBFixedString(10)> Public buy0 As String
    <VBFixedString(10)> Public cost0 As String
    ''' <summary>
    ''' Same 4-byte width as InvLine.tax0, so a part's tax rate can be copied onto an invoice line
    ''' as it stands.
    ''' </summary>
    <VBFixedString(4)> Public tax0 As String
    <VBFixedString(10)> Public wholeSale0 As String
    <VBFixedString(10)> Public Bulk0 As String
    <VBFixedString(10)> Public Trade0 As String
    <VBFixedString(10)> Public Retail0 As String
    <VBFixedString(3)> Public RollBackCode0 As String
    <VBFixedString(1)> Public RBPoints0 As String
    ''' <summary>
    ''' A second set of six 10-byte prices, columns 203-262, follows RollBackCode0 and RBPoints0.
    ''' </summary>
    <VBFixedString(10)> Public buy20 As String
    <VBFixedString(10)> Public cost20 As String
    <VBFixedString(10)> Public wholeSale20 As String
    <VBFixedString(10)> Public bulk20 As String
    <VBFixedString(10)> Public Trade20 As String
    <VBFixedString(10)> Public Retail20 As String
    <VBFixedString(6)> Public PerPack0 As String
    <VBFixedString(6)> Public NormHeld0 As String
    <VBFixedString(6)> Public ReOrderAt0 As String
    ''' <summary>
    ''' Stock0 is 8 wide, wider than the 6-byte quantities around it: columns 281-288.
    ''' </summary>
    <VBFixedString(8)> Public Stock0 As String
    <VBFixedString(6)> Public OnOrder0 As String
    <VBFixedString(5)> Public PartDate0 As String
    <VBFixedString(5)> Public SuppAct0 As String
    <VBFixedString(1)> Public AddValInStock0 As String
    <VBFixedString(1)> Public TaxBeforMarkup0 As String
    <VBFixedString(3)> Public categoryNum0 As String
    <VBFixedString(1)> Public TempTag0 As String
    <VBFixedString(1)> Public NoPrint0 As String
    <VBFixedString(1)> Public Documents0 As String
    <VBFixedString(35)> Public partpict0 As String
    <VBFixedString(6)> Public bin0 As String
    <VBFixedString(1)> Public Hire0 As String
    <VBFixedString(6)> Public backord0 As String
    <VBFixedString(6)> Public oldStock0 As String
    ''' <summary>
    ''' Columns 367-416.
    ''' </summary>
    <VBFixedString(50)> Public partnote0 As String
    <VBFixedString(4)> Public Height0 As String
    <VBFixedString(4)> Public Width0 As String
    <VBFixedString(4)> Public Thick0 As String
    <VBFixedString(8)> Public Weight0 As String
    <VBFixedString(1)> Public tagopen0 As String
    ''' <summary>
    ''' Spare0 ends the record at column 448; a new field cut from it keeps the length only if
    ''' Spare0 shrinks by the same number of bytes.
    ''' </summary>
    <VBFixedString(11)> Public Spare0 As String
End Structure

''' <summary>A customer, custln bytes: the columns of rwmod.Loadcust. Record 1 is the cash customer.</summary>
Public Structure custrec
    ''' <summary>
    ''' The widths add to 576 bytes. custnum0 is 5 wide, while InvTop.Actnum0, which has room for
    ''' it, is 6.
    ''' </summary>
    <VBFixedString(5)> Public custnum0 As String
    ''' <summary>
    ''' name0, first0, contact0, add0, city0, post0, the three phone fields, term0, rate0, md0,
    ''' code0, pointBAL0, email0 and the delivery address have the same widths as the InvTop fields
    ''' of matching names, so each copies onto an invoice without being cut.
    ''' </summary>
    <VBFixedString(40)> Public name0 As String
    <VBFixedString(15)> Public first0 As String
    <VBFixedString(30)> Public contact0 As String
    <VBFixedString(50)> Public add0 As String
    <VBFixedString(40)> Public city0 As String
    <VBFixedString(8)> Public post0 As String
    <VBFixedString(14)> Public ph0 As String
    <VBFixedString(14)> Public fax0 As String
    <VBFixedString(14)> Public MOB0 As String
    <VBFixedString(2)> Public term0 As String
    <VBFixedString(16)> Public spare10 As String
    <VBFixedString(16)> Public code0 As String
    <VBFixedString(1)> Public pointYN0 As String
    <VBFixedString(14)> Public pointBAL0 As String
    <VBFixedString(6)> Public lastinv0 As String
    <VBFixedString(10)> Public lastdate0 As String
    <VBFixedString(1)> Public rate0 As String
    <VBFixedString(1)> Public md0 As String
    <VBFixedString(15)> Public credact0 As String
    <VBFixedString(14)> Public taxnum0 As String
    <VBFixedString(3)> Public serday0 As String
    <VBFixedString(48)> Public email0 As String
    <VBFixedString(5)> Public LINK0 As String
    <VBFixedString(1)> Public add2Tag0 As String
    <VBFixedString(50)> Public Dadd0 As String
    <VBFixedString(40)> Public Dcity0 As String
    <VBFixedString(8)> Public Dpost0 As String
    <VBFixedString(1)> Public locktag0 As String
    <VBFixedString(1)> Public doc0 As String
    <VBFixedString(3)> Public ccat0 As String
    <VBFixedString(1)> Public ActToPay0 As String
    <VBFixedString(1)> Public ActType0 As String
    <VBFixedString(13)> Public spare0 As String
    <VBFixedString(1)> Public employtag0 As String
    <VBFixedString(1)> Public contactNum0 As String
    <VBFixedString(1)> Public chTag0 As String
    <VBFixedString(1)> Public nogstTag0 As String
    <VBFixedString(1)> Public deActive0 As String
    <VBFixedString(6)> Public CredLimit0 As String
    <VBFixedString(10)> Public spare20 As String
    ''' <summary>
    ''' free0 closes the record at byte 576.
    ''' </summary>
    <VBFixedString(54)> Public free0 As String
End Structure

''' <summary>One invoice line, 128 bytes: the columns of rwmod.LOADinvlines.</summary>
Public Structure InvLine
    ''' <summary>
    ''' The widths add to 128.
    ''' </summary>
    <VBFixedString(5)> Public recordNum0 As String
    <VBFixedString(8)> Public FileName0 As String
    <VBFixedString(6)> Public Qty0 As String
    <VBFixedString(15)> Public partnum0 As String
    <VBFixedString(45)> Public partname0 As String
    <VBFixedString(1)> Public Points0 As String
    <VBFixedString(10)> Public cost0 As String
    ''' <summary>
    ''' TaxBeforMarkup0 decides the branch that routines.GetTaxF takes. With cost 80, sell 110 and
    ''' rate 10, a value of 1 gives 80 × 10 / 100 = 8, and any other value gives 110 × 10 / 110 =
    ''' 10.
    ''' </summary>
    <VBFixedString(4)> Public tax0 As String
    <VBFixedString(10)> Public Sell0 As String
    <VBFixedString(10)> Public Retail0 As String
    <VBFixedString(1)> Public TaxBeforMarkup0 As String
    <VBFixedString(6)> Public bin0 As String
    <VBFixedString(5)> Public linkQty0 As String
    <VBFixedString(2)> Public spare0 As String
End Structure

''' <summary>Page one (20 lines) and page two (60 lines) of an invoice's lines.</summary>
Public Structure InvBotRec
    ''' <summary>
    ''' The array is Nothing until it is sized with New, as routines.resetsalesFile does for
    ''' salefile's months. It has no length of its own.
    ''' </summary>
    Public line0() As InvLine
End Structure

''' <summary>An invoice's top record in the book's invtop.iv3, IvTopLn bytes.</summary>
Public Structure InvTop
    ''' <summary>
    ''' The widths add to 624 bytes. recordnum0 is 4 wide, while the other files' record numbers are
    ''' 5.
    ''' </summary>
    <VBFixedString(4)> Public recordnum0 As String
    <VBFixedString(1)> Public IPre0 As String
    <VBFixedString(1)> Public locktag0 As String
    ''' <summary>
    ''' After an order is made with the quote option on, ButtonTests expects "Q" here.
    ''' </summary>
    <VBFixedString(1)> Public Stat0 As String
    ''' <summary>
    ''' Six bytes, one wider than custrec.custnum0.
    ''' </summary>
    <VBFixedString(6)> Public Actnum0 As String
    <VBFixedString(5)> Public LinkedActnum0 As String
    <VBFixedString(16)> Public code0 As String
    <VBFixedString(15)> Public first0 As String
    <VBFixedString(40)> Public name0 As String
    <VBFixedString(30)> Public contact0 As String
    <VBFixedString(50)> Public add0 As String
    <VBFixedString(40)> Public city0 As String
    <VBFixedString(8)> Public post0 As String
    <VBFixedString(1)> Public add2tag0 As String
    <VBFixedString(50)> Public Dadd0 As String
    <VBFixedString(40)> Public Dcity0 As String
    <VBFixedString(8)> Public Dpost0 As String
    <VBFixedString(14)> Public ph0 As String
    <VBFixedString(14)> Public fax0 As String
    <VBFixedString(14)> Public MOB0 As String
    <VBFixedString(48)> Public emailIv0 As String
    <VBFixedString(2)> Public term0 As String
    <VBFixedString(1)> Public rate0 As String
    <VBFixedString(1)> Public md0 As String
    <VBFixedString(15)> Public Staff0 As String
    <VBFixedString(15)> Public ServiceMan0 As String
    <VBFixedString(8)> Public crdate0 As String
    <VBFixedString(8)> Public time0 As String
    ''' <summary>
    ''' IDay0, IMonth0 and IYear0 are 2, 2 and 4 wide, the widths of the "dd", "MM" and "yyyy"
    ''' formats that routines.loaddate fills in.
    ''' </summary>
    <VBFixedString(2)> Public IDay0 As String
    <VBFixedString(2)> Public IMonth0 As String
    <VBFixedString(4)> Public IYear0 As String
    <VBFixedString(20)> Public job0 As String
    <VBFixedString(20)> Public order0 As String
    <VBFixedString(40)> Public spare10 As String
    <VBFixedString(20)> Public PaymentType0 As String
    <VBFixedString(3)> Public PageLen0 As String
    ''' <summary>
    ''' Five bytes, the same width as the other files' record numbers.
    ''' </summary>
    <VBFixedString(5)> Public Page2recnum0 As String
    ''' <summary>
    ''' invTotal0, invtaxtot0 and PartPaid0 are each 12 bytes of text, like the amounts of salerec.
    ''' </summary>
    <VBFixedString(12)> Public invTotal0 As String
    <VBFixedString(12)> Public invtaxtot0 As String
    <VBFixedString(12)> Public PartPaid0 As String
    <VBFixedString(14)> Public pointBAL0 As String
    <VBFixedString(1)> Public printStat0 As String
    <VBFixedString(1)> Public sentEmail0 As String
End Structure

''' <summary>One month's sales of a part; a sales record holds 13 (0 the year, 1-12 the months).</summary>
Public Structure salerec
    ''' <summary>
    ''' Four 12-byte amounts make 48 bytes, so the 13 entries of a salefile make 624 bytes for each
    ''' part's record number.
    ''' </summary>
    <VBFixedString(12)> Public partsoldQut0 As String
    <VBFixedString(12)> Public partcost0 As String
    <VBFixedString(12)> Public partsold0 As String
    <VBFixedString(12)> Public partSoldEx0 As String
End Structure

Public Structure salefile
    ''' <summary>
    ''' routines.resetsalesFile sizes this with New salerec(12), which gives 13 entries (0 to 12),
    ''' and blanks each entry before writing.
    ''' </summary>
    Public salesmonth0() As salerec
End Structure

''' <summary>One of a customer's five contacts; ANamecont.bw1 holds five a record, 750 bytes.</summary>
Public Structure contactline
    ''' <summary>
    ''' 30 + 120 = 150 bytes, and five of them make the 750-byte record.
    ''' </summary>
    <VBFixedString(30)> Public contact0 As String
    <VBFixedString(120)> Public spare0 As String
End Structure

Public Structure contactrec
    ''' <summary>
    ''' getInvoiceContactF reads cLine0(n - 1), so contact number 1 is index 0 and the array needs
    ''' five entries.
    ''' </summary>
    Public cLine0() As contactline
End Structure

''' <summary>Util.fil record 1 in the start folder: this computer and its companies.</summary>
Public Structure Utilrec
    ''' <summary>
    ''' Three 3-byte numbers take 9 bytes, then ten name/path pairs of 100 bytes each follow, 1009
    ''' bytes in all.
    ''' </summary>
    <VBFixedString(3)> Public ComputerNum0 As String
    <VBFixedString(3)> Public CompanyNum0 As String
    <VBFixedString(3)> Public memoCompanyNum0 As String
    ''' <summary>
    ''' Each Bname is paired with the Bpath of the same number, 10 through 100.
    ''' </summary>
    <VBFixedString(40)> Public Bname10 As String
    <VBFixedString(60)> Public Bpath10 As String
    <VBFixedString(40)> Public Bname20 As String
    <VBFixedString(60)> Public Bpath20 As String
    <VBFixedString(40)> Public Bname30 As String
    <VBFixedString(60)> Public Bpath30 As String
    <VBFixedString(40)> Public Bname40 As String
    <VBFixedString(60)> Public Bpath40 As String
    <VBFixedString(40)> Public Bname50 As String
    <VBFixedString(60)> Public Bpath50 As String
    <VBFixedString(40)> Public Bname60 As String
    <VBFixedString(60)> Public Bpath60 As String
    <VBFixedString(40)> Public Bname70 As String
    <VBFixedString(60)> Public Bpath70 As String
    <VBFixedString(40)> Public Bname80 As String
    <VBFixedString(60)> Public Bpath80 As String
    <VBFixedString(40)> Public Bname90 As String
    <VBFixedString(60)> Public Bpath90 As String
    <VBFixedString(40)> Public Bname100 As String
    <VBFixedString(60)> Public Bpath100 As String
End Structure

''' <summary>xmlUtilfil.fil record 1: this program's options, "1" on and "0" off.</summary>
Public Structure xmlUtilrec
    ''' <summary>
    ''' 15 bytes. The first three flags pick invoice, job card or quote; ButtonTests sets Jobtyp0
    ''' and Qottyp0 together and expects the quote to win.
    ''' </summary>
    <VBFixedString(1)> Public Invtyp0 As String
    <VBFixedString(1)> Public Jobtyp0 As String
    <VBFixedString(1)> Public Qottyp0 As String
    <VBFixedString(1)> Public printord0 As String
    <VBFixedString(1)> Public killord0 As String
    <VBFixedString(1)> Public devdock0 As String
    ''' <summary>
    ''' This holds a letter, not 1 or 0: ButtonTests saves "B" here from prefixBox, and a blank
    ''' entry leaves the old letter in place.
    ''' </summary>
    <VBFixedString(1)> Public xmlPrefix0 As String
    ''' <summary>
    ''' ButtonTests reads only its first character, the eighth byte of the record.
    ''' </summary>
    <VBFixedString(8)> Public xmlstockfile0 As String
End Structure

''' <summary>pinSetup(computer).fil record 1.</summary>
Public Structure pinSetuprec
    <VBFixedString(15)> Public user0 As String
    <VBFixedString(2)> Public letterheadnum0 As String
End Structure

''' <summary>AllSetup.fil record 1, shared by every computer.</summary>
Public Structure AllSetuprec
    <VBFixedString(5)> Public taxdefault0 As String
    <VBFixedString(6)> Public InvPerBook0 As String
    <VBFixedString(1)> Public TaxBeforMarkup0 As String
    <VBFixedString(15)> Public InvSpareName0 As String
    <VBFixedString(15)> Public InvCodeName0 As String
End Structure

''' <summary>InvSetup(computer).fil record 1: how this computer prints; flags are "1" on.</summary>
Public Structure CompSetuprec
    ''' <summary>
    ''' One-byte flags plus the two 4-byte alignments and the 40-byte condition make 70 bytes.
    ''' </summary>
    <VBFixedString(1)> Public InvLayout0 As String
    <VBFixedString(1)> Public IxTwo0 As String
    <VBFixedString(4)> Public LEFTaline0 As String
    <VBFixedString(4)> Public TOPaline0 As String
    <VBFixedString(1)> Public printLhead0 As String
    <VBFixedString(1)> Public printBox0 As String
    <VBFixedString(1)> Public blueBox0 As String
    <VBFixedString(1)> Public TwoAddress0 As String
    <VBFixedString(1)> Public InvStatement0 As String
    <VBFixedString(1)> Public Proforma0 As String
    <VBFixedString(1)> Public useXML20 As String
    <VBFixedString(1)> Public noPrintQty0 As String
    <VBFixedString(1)> Public Printretail0 As String
    <VBFixedString(1)> Public PrintBin0 As String
    <VBFixedString(1)> Public HideLines0 As String
    <VBFixedString(1)> Public vlineJobPrint0 As String
    <VBFixedString(1)> Public PrtCatNum0 As String
    <VBFixedString(1)> Public printNoPart0 As String
    <VBFixedString(1)> Public ColumnPart0 As String
    <VBFixedString(1)> Public condPrn0 As String
    <VBFixedString(1)> Public condPaid0 As String
    <VBFixedString(1)> Public conditionsF20 As String
    <VBFixedString(1)> Public PrintSpare0 As String
    <VBFixedString(1)> Public PrintCode0 As String
    <VBFixedString(40)> Public condition0 As String
End Structure

''' <summary>A letterhead line, 192 bytes; lhead files hold 18.</summary>
Public Structure HEADrec
    ''' <summary>
    ''' 192 bytes × 18 lines make 3456 bytes to a letterhead file.
    ''' </summary>
    <VBFixedString(150)> Public textdata0 As String
    <VBFixedString(31)> Public fontname0 As String
    <VBFixedString(1)> Public boldtype0 As String
    <VBFixedString(1)> Public ittype0 As String
    <VBFixedString(1)> Public underline0 As String
    <VBFixedString(4)> Public width0 As String
    <VBFixedString(4)> Public height0 As String
End Structure

''' <summary>A memo; a record counts as free when From0 (columns 21-22) is zero.</summary>
Public Structure memorec
    ''' <summary>
    ''' 22 bytes: Recnum0 is columns 1-5 and memotag0 columns 6-20.
    ''' </summary>
    <VBFixedString(5)> Public Recnum0 As String
    <VBFixedString(15)> Public memotag0 As String
    <VBFixedString(2)> Public From0 As String
End Structure

Public Structure memotext
    ''' <summary>
    ''' One 1000-byte field, so the whole memo is a single record.
    ''' </summary>
    <VBFixedString(1000)> Public TextMemo0 As String
End Structure

Public Structure notestext
    <VBFixedString(1000)> Public TextNotes0 As String
End Structure

''' <summary>A build line: the columns of rwmod.Loadbuild.</summary>
Public Structure Buildrec
    ''' <summary>
    ''' The widths add to 96. partnum0, catalogNum0 and partname0 match Partrec's widths, and
    ''' Partfilenum0 matches the 5 bytes of Partrec.recordNum0.
    ''' </summary>
    <VBFixedString(5)> Public recBnum0 As String
    <VBFixedString(15)> Public partnum0 As String
    <VBFixedString(20)> Public catalogNum0 As String
    <VBFixedString(45)> Public partname0 As String
    <VBFixedString(6)> Public PartQty0 As String
    <VBFixedString(5)> Public Partfilenum0 As String
End Structure

''' <summary>
''' The records of the main invoicing program's other files (categories, banks, hot keys, phone
''' setup, suppliers, recent customers, part groups, job classes, users): rwmod can read and write
''' them, but no field of theirs is used here.
''' </summary>
Public Structure OtherRec
    <VBFixedString(1)> Public data0 As String
End Structure

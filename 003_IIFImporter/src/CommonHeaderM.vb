''' <summary>
''' Builds a shared table of column positions for header fields. CommonHeaderHouseKeeper gives each
''' public Short field a distinct index by counting up from 0, sizes the Flds, TrnsFlds and sTaxFlds
''' arrays from the final count, and marks every tNdxAR slot with -312. It then calls AddNames,
''' which resets sNdxAR to -1 and, through AddName, stores each field's upper-cased header name in
''' IIFNamesAR at that field's index, so IIFNamesAR maps a position back to its name. GetFldIfThere
''' reads a value through an index array such as these; it returns False when the position is
''' negative or outside the field array, and otherwise hands off to GetIfThere. The numbering must
''' run before AddNames and before any lookup, because every position field is 0 until it is
''' assigned.
''' </summary>
Module CommonHeaderM

    ''' <summary>
    ''' Each Short field below holds one column position. CommonHeaderHouseKeeper assigns the values
    ''' in its own order, not in this declaration order, so the order of this listing says nothing
    ''' about the numbers.
    ''' </summary>
    Public pgmfBCountry As Short
    Public pgmfBState As Short
    Public pgmfBCity As Short
    Public pgmfbPostalCode As Short
    Public pgmfBNote As Short
    Public pgmfSCountry As Short '2015
    Public pgmfsState As Short     '2015
    Public pgmfSCity As Short      '2015
    Public pgmfsPostalCode As Short '2015
    Public pgmfsNote As Short
    ''' <summary>
    ''' Every slot is set to -1 at the start of AddNames. The array is not resized in this module,
    ''' so it must already be allocated by then.
    ''' </summary>
    Public sNdxAR() As Short

    Public TrnsAssmNdxAR() As Short
    ''' <summary>
    ''' Position-to-name table: AddName writes the upper-cased name at each field's index. It is
    ''' written without ReDim here, so it must already hold a slot for the highest position used,
    ''' 217.
    ''' </summary>
    Public IIFNamesAR() As String
    ''' <summary>
    ''' Every slot is set to -312 by CommonHeaderHouseKeeper. Because that value is negative, such a
    ''' slot makes GetFldIfThere return False when this array is passed as the index array.
    ''' </summary>
    Public tNdxAR() As Short

    ''' <summary>
    ''' Resized to 0 To fEndNum + 4 by CommonHeaderHouseKeeper, which leaves four spare slots past
    ''' the last assigned position.
    ''' </summary>
    Public TrnsFlds() As String
    Public xNdxAR() As Short

    Public thisHdrNdx As Short

    Public AutoSTAXFlds() As String
    Public AutoSTAXNdxAR() As Short

    Public pgmFASSETDESC As Short
    Public pgmfACCUMDEPR As Short
    Public pgmfACCNT As Short
    Public pgmfASSETACCNT As Short
    Public pgmfASSETNUM As Short
    Public pgmfBADDR4 As Short
    Public pgmfBADDR2 As Short
    Public pgmfBADDR1 As Short
    Public pgmfBADDR3 As Short
    Public pgmfBADDR5 As Short
    Public fCOSTBASIS As Short
    Public pgmfCont2 As Short
    Public pgmfCOMPANYNAME As Short
    Public pgmfCOGSACCNT As Short
    Public pgmfCont1 As Short
    Public pgmFCost As Short
    Public fCTYPE As Short
    Public pgmFCustFld1 As Short
    Public pgmFCustFld2 As Short
    Public pgmFCustFld3 As Short
    Public pgmfFName As Short
    Public pgmfEXTRA As Short
    Public pgmFDesc As Short
    Public pgmfDELCOUNT As Short
    Public fDEP_TYPE As Short
    Public pgmfEMAIL As Short
    Public fCCEmail As Short
    Public pgmfFAXNUM As Short
    Public pgmFHIDDEN As Short
    Public pgmfJobSTATUS As Short
    Public pgmfJobPROJEND As Short
    Public pgmfJobDESC As Short
    Public fISNEW As Short
    Public pgmfInvItemTYPE As Short
    Public pgmfISPASSEDTHRU As Short
    Public pgmfJobEND As Short
    Public pgmfJobSTART As Short
    Public pgmfJobTYPE As Short
    Public pgmfNOTEPAD As Short
    Public pgmfNotes As Short
    Public pgmfNAME As Short
    Public pgmfLName As Short
    Public fLIMIT As Short
    Public pgmFMName As Short
    Public pgmfNOTE As Short
    Public fPRICELEVEL As Short
    Public pgmfPREFVEND As Short
    Public pgmfPHONE2 As Short
    Public pgmfPHONEWork As Short
    Public pgmfPayMeth As Short
    Public pgmfPHONE1 As Short
    Public PgmFPONum As Short
    Public pgmfPRICE As Short
    Public fPURCHASEDATE As Short
    Public fREP As Short
    Public fREFNUM As Short
    Public pgmFQNTY As Short
    Public pgmFPURCHASEDESC As Short
    Public fQNTYVAL As Short
    Public fREORDERPOINT As Short
    Public pgmfResaleNum As Short
    Public pgmfSADDR1 As Short
    Public pgmfSADDR2 As Short
    Public pgmfSADDR3 As Short
    Public pgmfSADDR4 As Short
    Public pgmfSADDR5 As Short

    Public pgmfSALESTAXCODE As Short
    Public fSALEDATE As Short
    Public pgmfSALEEXPENSE As Short
    Public pgmfSALUTATION As Short
    Public pgmfSuffix As Short
    Public fTIMESTAMP As Short
    Public fTAXVEND As Short
    Public fTAXDIST As Short
    Public fSERIALNUM As Short
    Public pgmfTAXABLE As Short
    Public pgmFTaxItem As Short
    Public pgmFTERMS As Short
    Public fUNRECBASIS As Short
    Public pgmfOther3 As Short
    Public pgmfOther1 As Short
    Public fCLEAR As Short
    Public pgmfDATE As Short
    Public pgmfVENDOR As Short
    Public fUSEID As Short
    Public fWARRANTY As Short
    Public pgmfDOCNUM As Short
    Public pgmFSaleNo As Short
    Public pgmfOther As Short
    Public pgmfOther2 As Short
    ''' <summary>
    ''' Not a field position but the count of positions: it receives the counter value after the
    ''' last field, 218, and that value sizes the field arrays.
    ''' </summary>
    Public fEndNum As Short

    Public pgmfMEMO As Short
    ''' <summary>
    ''' fTRANSTYPE and pgmfTRNSTYPE are two distinct positions, 96 and 95, named "TRANSTYPE" and
    ''' "TRNSTYPE" in AddNames.
    ''' </summary>
    Public fTRANSTYPE As Short
    Public pgmfTRNSTYPE As Short
    Public pgmfAMOUNT As Short
    Public pgmfTOPRINT As Short
    Public pgmfADDR1 As Short
    Public pgmfADDR2 As Short
    Public pgmfADDR3 As Short
    Public pgmfADDR4 As Short
    Public pgmfADDR5 As Short

    Public pgmFPostalCode As Short '  '2015
    ''' <summary>
    ''' ZIP and POSTALCODE get neighbouring but separate positions, 115 and 114.
    ''' </summary>
    Public pgmFZip As Short
    Public pgmfCity As Short    '  '2015
    Public pgmfState As Short        ' '2015

    Public pgmFCountry As Short
    Public pgmfDUEDATE As Short
    Public pgmFPaid As Short
    Public pgmfInvItem As Short
    Public pgmfINVMEMO As Short
    Public fFOB As Short
    Public pgmfSHIPVIA As Short
    Public pgmfSHIPDATE As Short
    Public pgmfINVTITLE As Short


    Public pgmFNameIsTaxable As Short
    Public fREIMEXP As Short
    Public pgmfFunction As Short
    Public fPTInput As Short
    Public pgmfClass As Short
    Public pgmfDepartment As Short
    Public fSCD As Short
    Public pgmFOBAmount As Short
    Public pgmfACCNTTYPE As Short
    Public pgmfACCNUM As Short
    Public fBANKNUM As Short
    Public fTemplate As Short
    Public fCLosed As Short

    Public fNewName As Short
    Public fValue As Short
    Public fTRNSID As Short
    Public pgmF1099 As Short
    Public fVType As Short
    Public fWKPAPERREF As Short
    Public fPrintAS As Short
    Public pgmFTaxId As Short
    Public fDepType As Short
    Public fSPLid As Short
    Public pgmFOBDate As Short
    Public fCCAddr As Short
    Public fCCDATE As Short
    Public fCC As Short
    Public fCCName As Short
    Public fCCPostalCode As Short '2015
    ''' <summary>
    ''' Declared As Object, yet it receives the same Integer counter as the Short fields. VB
    ''' converts it when it is passed ByRef to AddName's Short parameter.
    ''' </summary>
    Public fCCCompanyName As Object
    Public pgmfCheckNum As Short
    ''' <summary>
    ''' Also an Object holding the boxed counter value, 169.
    ''' </summary>
    Public fMarkUP As Object
    Public fLABEL As Short
    Public fINDEX As Short
    Public fINUSE As Short
    Public pgmfCUSTOMER As Short
    Public pgmfEMPLOYEE As Short

    Public pgmFUseCurrency As Short
    ''' <summary>
    ''' Distinct from fREIMEXP: REIMBEXP gets position 154 and REIMEXP gets 126.
    ''' </summary>
    Public fREIMBEXP As Short
    Public fVALADJ As Short
    Public pgmFServiceDate As Short
    Public pgmFNameCurrency As Short
    Public pgmFMobile As Short
    Public pgmfPager As Short
    Public fUseTax As Short
    Public pgmFTaxCode As Short
    Public pgmFTaxOn As Short
    Public pgmFToSend As Short
    Public fVer As Short
    Public fRel As Short
    Public fFromTimer As Short
    Public fImportedBefore As Short
    Public fCompanyCreateTime As Short
    Public pgmfJob As Short
    Public pgmfBillingStatus As Short
    Public pgmFDuration As Short
    Public fItem As Short
    Public pgmfEmp As Short
    Public pgmfPItem As Short
    Public pgmfProj As Short
    Public fIsbillable As Short
    Public fXfertoPayroll As Short
    Public fVatRate As Short

    Public pgmfVatCode As Short
    Public pgmFVATAmount As Short
    Public fListID As Short
    Public fIsBoughtAndSold As Short
    Public fMPN As Short
    Public fInventorySite As Short
    Public pgmFTaxAmount As Short
    Public fPayItem As Short
    Public fYearToDate As Short
    Public fWageBase As Short
    Public pgmfDeliveryMethod As Short
    Public pgmfJobTitle As Short
    Public fVOID As Short
    Public fDELETE As Short
    Public pgmFSSNo As Short
    Public fHiredDate As Short
    Public fReleasedDate As Short
    Public fBirthDate As Short
    Public fEmployeeType As Short
    Public pgmfRate As Short
    Public pgmFDiscPer As Short
    Public pgmFStdDueDays As Short
    Public pgmFStdDiscDays As Short
    Public pgmFDayOfMonthDue As Short
    Public pgmfDiscDayOfMonth As Short
    Public pgmffDateMinDay As Short
    Public pgmFTermsType As Short
    Public pgmFWebSIte As Short
    Public pgmFSKU As Short
    Public pgmFInventoryStartDate As Short
    Public pgmfTrackingNum As Short
    Public pgmFDeposit As Short

    ''' <summary>
    ''' Numbers every position field consecutively from 0 in a fixed order, sizes the field arrays
    ''' from the total, then builds the name table. It has to run before any lookup, because until
    ''' it runs every position field is 0.
    ''' </summary>
    Public Sub CommonHeaderHouseKeeper()

        On Error GoTo ErrHandler

        ' Integer counter. Each step stores the current value and then adds one, so no two fields
        ' share a position.
        Dim n As Integer

        n = 0

        ' ACCNT takes position 0. AddNames later checks IIFNamesAR(0) against "ACCNT" to confirm
        ' the table was built in this order.
        pgmfACCNT = n
        n = n + 1
        pgmfACCUMDEPR = n
        n = n + 1
        pgmfASSETACCNT = n
        n = n + 1
        pgmFASSETDESC = n
        n = n + 1
        pgmfASSETNUM = n
        n = n + 1
        pgmfBADDR1 = n
        n = n + 1
        pgmfBADDR2 = n
        n = n + 1
        pgmfBADDR3 = n
        n = n + 1
        pgmfBADDR4 = n
        n = n + 1
        pgmfBADDR5 = n
        n = n + 1
        pgmfBCity = n
        n = n + 1
        pgmfBState = n
        n = n + 1
        pgmfbPostalCode = n
        n = n + 1
        pgmfBCountry = n
        n = n + 1
        pgmfBNote = n
        n = n + 1
        pgmfSCity = n
        n = n + 1
        pgmfsState = n
        n = n + 1
        pgmfsPostalCode = n
        n = n + 1
        pgmfSCountry = n
        n = n + 1
        pgmfsNote = n
        n = n + 1
        pgmfCOGSACCNT = n
        n = n + 1
        pgmfCOMPANYNAME = n
        n = n + 1
        pgmfCont1 = n
        n = n + 1
        pgmfCont2 = n
        n = n + 1
        pgmFCost = n
        n = n + 1
        fCOSTBASIS = n
        n = n + 1
        fCTYPE = n
        n = n + 1
        pgmFCustFld1 = n
        n = n + 1
        pgmFCustFld2 = n
        n = n + 1
        pgmFCustFld3 = n
        n = n + 1
        pgmfDELCOUNT = n
        n = n + 1
        fDEP_TYPE = n
        n = n + 1
        pgmFDesc = n
        n = n + 1
        pgmfEMAIL = n
        n = n + 1
        fCCEmail = n
        n = n + 1
        pgmfEXTRA = n
        n = n + 1
        pgmfFAXNUM = n
        n = n + 1
        pgmfFName = n
        n = n + 1
        pgmFHIDDEN = n
        n = n + 1
        pgmfInvItemTYPE = n
        n = n + 1
        fISNEW = n
        n = n + 1
        pgmfISPASSEDTHRU = n
        n = n + 1
        pgmfJobDESC = n
        n = n + 1
        pgmfJobEND = n
        n = n + 1
        pgmfJobPROJEND = n
        n = n + 1
        pgmfJobSTART = n
        n = n + 1
        pgmfJobSTATUS = n
        n = n + 1
        pgmfJobTYPE = n
        n = n + 1
        pgmfLName = n
        n = n + 1
        fLIMIT = n
        n = n + 1
        pgmFMName = n
        n = n + 1
        pgmfNAME = n
        n = n + 1
        pgmfNOTE = n
        n = n + 1
        pgmfNOTEPAD = n
        n = n + 1
        pgmfNotes = n
        n = n + 1
        pgmfPayMeth = n
        n = n + 1
        pgmfPHONE1 = n
        n = n + 1
        pgmfPHONE2 = n
        n = n + 1
        pgmfPHONEWork = n
        n = n + 1
        pgmfPager = n
        n = n + 1
        pgmFMobile = n
        n = n + 1
        PgmFPONum = n
        n = n + 1
        pgmfPREFVEND = n
        n = n + 1
        pgmfPRICE = n
        n = n + 1
        fPRICELEVEL = n
        n = n + 1
        fPURCHASEDATE = n
        n = n + 1
        pgmFPURCHASEDESC = n
        n = n + 1
        pgmFQNTY = n
        n = n + 1
        fQNTYVAL = n
        n = n + 1
        fREFNUM = n
        n = n + 1
        fREORDERPOINT = n
        n = n + 1
        fREP = n
        n = n + 1
        pgmfResaleNum = n
        n = n + 1
        pgmfSADDR1 = n
        n = n + 1
        pgmfSADDR2 = n
        n = n + 1
        pgmfSADDR3 = n
        n = n + 1
        pgmfSADDR4 = n
        n = n + 1
        pgmfSADDR5 = n
        n = n + 1
        fSALEDATE = n
        n = n + 1
        pgmfSALEEXPENSE = n
        n = n + 1
        pgmfSALESTAXCODE = n
        n = n + 1
        pgmfSALUTATION = n
        n = n + 1
        pgmfSuffix = n
        n = n + 1
        fSERIALNUM = n
        n = n + 1
        pgmfTAXABLE = n
        n = n + 1
        fTAXDIST = n
        n = n + 1
        pgmFTaxItem = n
        n = n + 1
        fTAXVEND = n
        n = n + 1
        pgmFTERMS = n
        n = n + 1
        fTIMESTAMP = n
        n = n + 1
        fUNRECBASIS = n
        n = n + 1
        fUSEID = n
        n = n + 1
        pgmfVENDOR = n
        n = n + 1
        fWARRANTY = n
        n = n + 1
        pgmfDATE = n
        n = n + 1
        pgmfTRNSTYPE = n
        n = n + 1
        fTRANSTYPE = n
        n = n + 1
        pgmfAMOUNT = n
        n = n + 1
        fCLEAR = n
        n = n + 1
        pgmfOther = n
        n = n + 1
        pgmfOther1 = n
        n = n + 1
        pgmfOther2 = n
        n = n + 1
        pgmfOther3 = n
        n = n + 1
        pgmfDOCNUM = n
        n = n + 1
        pgmFSaleNo = n
        n = n + 1
        pgmfMEMO = n
        n = n + 1
        pgmfTOPRINT = n
        n = n + 1
        pgmfADDR1 = n
        n = n + 1
        pgmfADDR2 = n
        n = n + 1
        pgmfADDR3 = n
        n = n + 1
        pgmfADDR4 = n
        n = n + 1
        pgmfADDR5 = n
        n = n + 1
        pgmfCity = n
        n = n + 1
        pgmfState = n
        n = n + 1
        pgmFPostalCode = n
        n = n + 1
        pgmFZip = n
        n = n + 1
        pgmFCountry = n
        n = n + 1
        pgmfDUEDATE = n
        n = n + 1
        pgmFPaid = n
        n = n + 1
        pgmfSHIPVIA = n
        n = n + 1
        pgmfSHIPDATE = n
        n = n + 1
        fFOB = n
        n = n + 1
        pgmfINVTITLE = n
        n = n + 1
        pgmfINVMEMO = n
        n = n + 1
        pgmFNameIsTaxable = n
        n = n + 1
        pgmfInvItem = n
        n = n + 1
        fREIMEXP = n
        n = n + 1
        pgmfACCNTTYPE = n
        n = n + 1
        pgmFOBAmount = n
        n = n + 1
        pgmfACCNUM = n
        n = n + 1
        fSCD = n
        n = n + 1
        fBANKNUM = n
        n = n + 1
        pgmfClass = n
        n = n + 1
        pgmfDepartment = n
        n = n + 1
        fTemplate = n
        n = n + 1
        fCLosed = n
        n = n + 1
        fPTInput = n
        n = n + 1
        fWKPAPERREF = n
        n = n + 1
        fPrintAS = n
        n = n + 1
        fVType = n
        n = n + 1
        pgmFTaxId = n
        n = n + 1
        pgmF1099 = n
        n = n + 1
        fDepType = n
        n = n + 1
        fTRNSID = n
        n = n + 1
        fSPLid = n
        n = n + 1
        fValue = n
        n = n + 1
        pgmfFunction = n
        n = n + 1
        fNewName = n
        n = n + 1
        fINDEX = n
        n = n + 1
        fLABEL = n
        n = n + 1
        fINUSE = n
        n = n + 1
        pgmfCUSTOMER = n
        n = n + 1
        pgmfEMPLOYEE = n
        n = n + 1
        fVALADJ = n
        n = n + 1
        fREIMBEXP = n
        n = n + 1
        pgmFServiceDate = n
        n = n + 1
        pgmFUseCurrency = n
        n = n + 1
        pgmFNameCurrency = n
        n = n + 1
        fUseTax = n
        n = n + 1
        pgmFTaxCode = n
        n = n + 1
        pgmFTaxOn = n
        n = n + 1
        ' Last field of the first run: pgmFOBDate gets 161, so fCC below starts at 162.
        pgmFOBDate = n
        n = n + 1

        fCC = n
        n = n + 1
        fCCDATE = n
        n = n + 1
        fCCName = n
        n = n + 1
        fCCAddr = n
        n = n + 1
        fCCPostalCode = n
        n = n + 1
        ' Object-typed target; with the counter at this point it stores the boxed Integer 167.
        fCCCompanyName = n
        n = n + 1
        pgmfCheckNum = n
        n = n + 1
        fMarkUP = n
        n = n + 1
        pgmFToSend = n
        n = n + 1

        fVer = n
        n = n + 1
        fRel = n
        n = n + 1

        fImportedBefore = n
        n = n + 1
        fFromTimer = n
        n = n + 1
        fCompanyCreateTime = n
        n = n + 1

        pgmfEmp = n
        n = n + 1
        fItem = n
        n = n + 1
        pgmfPItem = n
        n = n + 1
        pgmFDuration = n
        n = n + 1
        pgmfProj = n
        n = n + 1
        pgmfBillingStatus = n
        n = n + 1
        fIsbillable = n
        n = n + 1
        pgmfJob = n
        n = n + 1
        fXfertoPayroll = n
        n = n + 1
        pgmfVatCode = n
        n = n + 1
        fVatRate = n
        n = n + 1
        pgmFVATAmount = n
        n = n + 1
        fListID = n
        n = n + 1
        fIsBoughtAndSold = n
        n = n + 1
        fMPN = n
        n = n + 1
        fInventorySite = n
        n = n + 1
        pgmFTaxAmount = n
        n = n + 1
        fPayItem = n
        n = n + 1
        fYearToDate = n
        n = n + 1
        fWageBase = n
        n = n + 1
        pgmfDeliveryMethod = n
        n = n + 1
        pgmfJobTitle = n
        n = n + 1
        fVOID = n
        n = n + 1
        fDELETE = n
        n = n + 1
        pgmFSSNo = n
        n = n + 1
        fHiredDate = n
        n = n + 1
        fReleasedDate = n
        n = n + 1
        fBirthDate = n
        n = n + 1
        fEmployeeType = n
        n = n + 1
        pgmfRate = n
        n = n + 1
        pgmFDiscPer = n
        n = n + 1
        pgmFStdDueDays = n
        n = n + 1
        pgmFStdDiscDays = n
        n = n + 1
        pgmFDayOfMonthDue = n
        n = n + 1
        pgmfDiscDayOfMonth = n
        n = n + 1
        pgmffDateMinDay = n
        n = n + 1
        pgmFTermsType = n
        n = n + 1
        pgmFWebSIte = n
        n = n + 1
        pgmFSKU = n
        n = n + 1
        pgmFInventoryStartDate = n
        n = n + 1
        pgmfTrackingNum = n
        n = n + 1
        ' Last real position, 217.
        pgmFDeposit = n
        n = n + 1
        ' fEndNum receives 218, the number of positions 0 to 217. The increment after it leaves n
        ' at 219, but n is reused as the loop variable below.
        fEndNum = n
        n = n + 1
        ' With fEndNum at 218 each array gets 223 elements, indices 0 to 222. ReDim without
        ' Preserve discards earlier contents, so anything loaded into these arrays before this
        ' call is lost.
        ReDim Flds(0 To fEndNum + 4)
        ReDim TrnsFlds(0 To fEndNum + 4)
        ReDim sTaxFlds(0 To fEndNum + 4)
        ' tNdxAR is not resized here and must already exist; otherwise UBound raises an error that
        ' jumps to ErrHandler.
        For n = 0 To UBound(tNdxAR)
            tNdxAR(n) = -312
        Next

        ' Must come after the numbering. AddName indexes IIFNamesAR by these fields, and while
        ' they were still 0 every name would overwrite slot 0, leaving only the last one.
        AddNames()

        Exit Sub

' In testing, this breaks into the debugger and Resume re-runs the failing statement. Otherwise it
' shows the error number, text and WhereAT, then calls CloseEnd.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Common Header House Keeper Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        MsgBox(Msg)
        CloseEnd("")
    End Sub
    ''' <summary>
    ''' Fills IIFNamesAR with the header name for each position field, then checks that position 0
    ''' holds "ACCNT".
    ''' </summary>
    Private Sub AddNames()

        Dim n As Integer

        ' This runs before On Error is set, so a failure here, such as sNdxAR not being allocated,
        ' is not caught by this method's handler and passes to the caller.
        For n = 0 To UBound(sNdxAR)
            sNdxAR(n) = -1
        Next

        On Error GoTo ErrHandler

        Dim pName As String


        ' Each pair sets pName and passes it with the field's current position. AddName stores the
        ' name upper-cased, so the letter case of these literals does not matter.
        pName = "ACCNT"
        AddName(pName, pgmfACCNT)

        pName = "ACCUMDEPR"
        AddName(pName, pgmfACCUMDEPR)
        pName = "ASSETACCNT"
        AddName(pName, pgmfASSETACCNT)
        pName = "ASSETDESC"
        AddName(pName, pgmFASSETDESC)
        pName = "ASSETNUM"
        AddName(pName, pgmfASSETNUM)
        pName = "BADDR1"
        AddName(pName, pgmfBADDR1)
        pName = "BADDR2"
        AddName(pName, pgmfBADDR2)
        pName = "BADDR3"
        AddName(pName, pgmfBADDR3)
        pName = "BADDR4"
        AddName(pName, pgmfBADDR4)
        pName = "BADDR5"
        AddName(pName, pgmfBADDR5)
        pName = "BCITY"
        AddName(pName, pgmfBCity)
        pName = "BSTATE"
        AddName(pName, pgmfBState)
        pName = "BPOSTALCODE"
        AddName(pName, pgmfbPostalCode)
        pName = "BCOUNTRY"
        AddName(pName, pgmfBCountry)
        pName = "BNOTE"
        AddName(pName, pgmfBNote)
        pName = "SCITY"
        AddName(pName, pgmfSCity)
        pName = "SSTATE"
        AddName(pName, pgmfsState)
        pName = "SPOSTALCODE"
        AddName(pName, pgmfsPostalCode)
        pName = "SCOUNTRY"
        AddName(pName, pgmfSCountry)
        pName = "SNOTE"
        AddName(pName, pgmfsNote)

        pName = "COGSACCNT"
        AddName(pName, pgmfCOGSACCNT)
        pName = "COMPANYNAME"
        AddName(pName, pgmfCOMPANYNAME)
        pName = "CONT1"
        AddName(pName, pgmfCont1)
        pName = "CONT2"
        AddName(pName, pgmfCont2)
        pName = "COST"
        AddName(pName, pgmFCost)
        pName = "COSTBASIS"
        AddName(pName, fCOSTBASIS)
        pName = "CTYPE"
        AddName(pName, fCTYPE)
        pName = "CUSTFLD1"
        AddName(pName, pgmFCustFld1)
        pName = "CUSTFLD2"
        AddName(pName, pgmFCustFld2)
        pName = "CUSTFLD3"
        AddName(pName, pgmFCustFld3)
        pName = "DELCOUNT"
        AddName(pName, pgmfDELCOUNT)
        pName = "DEP_TYPE"
        AddName(pName, fDEP_TYPE)
        pName = "DESC"
        AddName(pName, pgmFDesc)

        pName = "EMAIL"
        AddName(pName, pgmfEMAIL)
        pName = "CCEMAIL"
        AddName(pName, fCCEmail)

        pName = "EXTRA"
        AddName(pName, pgmfEXTRA)
        pName = "FAXNUM"
        AddName(pName, pgmfFAXNUM)
        pName = "FIRSTNAME"
        AddName(pName, pgmfFName)
        pName = "HIDDEN"
        AddName(pName, pgmFHIDDEN)

        pName = "INVITEMTYPE"
        AddName(pName, pgmfInvItemTYPE)
        pName = "ISNEW"
        AddName(pName, fISNEW)
        pName = "ISPASSEDTHRU"
        AddName(pName, pgmfISPASSEDTHRU)


        pName = "JOBDESC"
        AddName(pName, pgmfJobDESC)
        pName = "JOBEND"
        AddName(pName, pgmfJobEND)
        pName = "JOBPROJEND"
        AddName(pName, pgmfJobPROJEND)
        pName = "JOBSTART"
        AddName(pName, pgmfJobSTART)
        pName = "JOBSTATUS"
        AddName(pName, pgmfJobSTATUS)
        pName = "JOBTYPE"
        AddName(pName, pgmfJobTYPE)

        pName = "LASTNAME"
        AddName(pName, pgmfLName)
        pName = "LIMIT"
        AddName(pName, fLIMIT)
        pName = "MIDINIT"
        AddName(pName, pgmFMName)
        pName = "NAME"
        AddName(pName, pgmfNAME)
        pName = "NOTE"
        AddName(pName, pgmfNOTE)
        pName = "NOTEPAD"
        AddName(pName, pgmfNOTEPAD)
        pName = "NOTES"
        AddName(pName, pgmfNotes)
        pName = "PAYMETH"
        AddName(pName, pgmfPayMeth)
        pName = "PHONE1"
        AddName(pName, pgmfPHONE1)
        pName = "PHONE2"
        AddName(pName, pgmfPHONE2)
        pName = "PHONEWORK"
        AddName(pName, pgmfPHONEWork)
        pName = "MOBILE"
        AddName(pName, pgmFMobile)
        pName = "PAGER"
        AddName(pName, pgmfPager)
        pName = "PONUM"
        AddName(pName, PgmFPONum)
        pName = "PREFVEND"
        AddName(pName, pgmfPREFVEND)


        pName = "PRICE"
        AddName(pName, pgmfPRICE)
        pName = "PRICELEVEL"
        AddName(pName, fPRICELEVEL)
        pName = "PURCHASEDATE"
        AddName(pName, fPURCHASEDATE)
        pName = "PURCHASEDESC"
        AddName(pName, pgmFPURCHASEDESC)
        pName = "QNTY"
        AddName(pName, pgmFQNTY)
        pName = "QNTYVAL"
        AddName(pName, fQNTYVAL)
        pName = "REFNUM"
        AddName(pName, fREFNUM)
        pName = "REORDERPOINT"
        AddName(pName, fREORDERPOINT)
        pName = "REP"
        AddName(pName, fREP)
        pName = "RESALENUM"
        AddName(pName, pgmfResaleNum)
        pName = "SADDR1"
        AddName(pName, pgmfSADDR1)
        pName = "SADDR2"
        AddName(pName, pgmfSADDR2)
        pName = "SADDR3"
        AddName(pName, pgmfSADDR3)
        pName = "SADDR4"
        AddName(pName, pgmfSADDR4)
        pName = "SADDR5"
        AddName(pName, pgmfSADDR5)
        pName = "SALEDATE"
        AddName(pName, fSALEDATE)
        pName = "SALEEXPENSE"
        AddName(pName, pgmfSALEEXPENSE)
        pName = "SALESTAXCODE"
        AddName(pName, pgmfSALESTAXCODE)
        pName = "SALUTATION"
        AddName(pName, pgmfSALUTATION)
        pName = "SUFFIX"
        AddName(pName, pgmfSuffix)


        pName = "SERIALNUM"
        AddName(pName, fSERIALNUM)
        pName = "TAXABLE"
        AddName(pName, pgmfTAXABLE)
        pName = "TAXDIST"
        AddName(pName, fTAXDIST)
        pName = "TAXITEM"
        AddName(pName, pgmFTaxItem)
        pName = "TAXVEND"
        AddName(pName, fTAXVEND)
        pName = "TERMS"
        AddName(pName, pgmFTERMS)
        pName = "TIMESTAMP"
        AddName(pName, fTIMESTAMP)
        pName = "UNRECBASIS"
        AddName(pName, fUNRECBASIS)
        pName = "USEID"
        AddName(pName, fUSEID)
        pName = "VENDOR"
        AddName(pName, pgmfVENDOR)
        pName = "WARRANTY"
        AddName(pName, fWARRANTY)
        pName = "DATE"
        AddName(pName, pgmfDATE)
        pName = "TRNSTYPE"
        AddName(pName, pgmfTRNSTYPE)
        pName = "DOCNUM"
        AddName(pName, pgmfDOCNUM)
        pName = "SALENO"
        AddName(pName, pgmFSaleNo)


        pName = "AMOUNT"
        AddName(pName, pgmfAMOUNT)
        pName = "CLEAR"
        AddName(pName, fCLEAR)


        pName = "OTHER"
        AddName(pName, pgmfOther)
        pName = "OTHER1"
        AddName(pName, pgmfOther1)
        pName = "OTHER2"
        AddName(pName, pgmfOther2)
        pName = "OTHER3"
        AddName(pName, pgmfOther3)

        pName = "MEMO"
        AddName(pName, pgmfMEMO)

        pName = "TOPRINT"
        AddName(pName, pgmfTOPRINT)

        pName = "ADDR1"
        AddName(pName, pgmfADDR1)
        pName = "ADDR2"
        AddName(pName, pgmfADDR2)
        pName = "ADDR3"
        AddName(pName, pgmfADDR3)
        pName = "ADDR4"
        AddName(pName, pgmfADDR4)
        pName = "ADDR5"
        AddName(pName, pgmfADDR5)
        pName = "CITY"
        AddName(pName, pgmfCity)
        pName = "STATE"
        AddName(pName, pgmfState)
        pName = "POSTALCODE"
        AddName(pName, pgmFPostalCode)

        pName = "ZIP"
        AddName(pName, pgmFZip)
        pName = "COUNTRY"
        AddName(pName, pgmFCountry)

        pName = "DUEDATE"
        AddName(pName, pgmfDUEDATE)
        pName = "PAID"
        AddName(pName, pgmFPaid)


        pName = "SHIPVIA"
        AddName(pName, pgmfSHIPVIA)
        pName = "SHIPDATE"
        AddName(pName, pgmfSHIPDATE)

        pName = "FOB"
        AddName(pName, fFOB)

        pName = "INVTITLE"
        AddName(pName, pgmfINVTITLE)
        pName = "INVMEMO"
        AddName(pName, pgmfINVMEMO)
        pName = "NAMEISTAXABLE"
        AddName(pName, pgmFNameIsTaxable)
        pName = "INVITEM"
        AddName(pName, pgmfInvItem)
        pName = "REIMEXP"
        AddName(pName, fREIMEXP)
        pName = "ACCNTTYPE"
        AddName(pName, pgmfACCNTTYPE)
        pName = "OBAMOUNT"
        AddName(pName, pgmFOBAmount)
        pName = "ACCNUM"
        AddName(pName, pgmfACCNUM)

        pName = "SCD"
        AddName(pName, fSCD)

        pName = "BANKNUM"
        AddName(pName, fBANKNUM)


        pName = "CLASS"
        AddName(pName, pgmfClass)
        pName = "DEPARTMENT"
        AddName(pName, pgmfDepartment)


        pName = "TEMPLATE"
        AddName(pName, fTemplate)
        pName = "CLOSED"
        AddName(pName, fCLosed)


        pName = "WKPAPERREF"
        AddName(pName, fWKPAPERREF)
        ' Mixed-case literals such as this one are stored upper-cased by AddName, so the table
        ' holds "PRINTAS".
        pName = "PrintAS"
        AddName(pName, fPrintAS)
        pName = "VType"
        AddName(pName, fVType)
        pName = "TaxID"
        AddName(pName, pgmFTaxId)
        ' A name made only of digits is stored unchanged, since UCase leaves digits as they are.
        pName = "1099"
        AddName(pName, pgmF1099)
        pName = "DEPTYPE"
        AddName(pName, fDepType)

        pName = "TRNSID"
        AddName(pName, fTRNSID)
        pName = "SPLID"
        AddName(pName, fSPLid)
        pName = "VALUE"
        AddName(pName, fValue)
        pName = "FUNCTION"
        AddName(pName, pgmfFunction)

        pName = "NEWNAME"
        AddName(pName, fNewName)


        pName = "INDEX"
        AddName(pName, fINDEX)
        pName = "LABEL"
        AddName(pName, fLABEL)
        pName = "INUSE"
        AddName(pName, fINUSE)
        pName = "CUSTOMER"
        AddName(pName, pgmfCUSTOMER)
        pName = "EMPLOYEE"
        AddName(pName, pgmfEMPLOYEE)
        pName = "VALADJ"
        AddName(pName, fVALADJ)
        pName = "REIMBEXP"
        AddName(pName, fREIMBEXP)
        pName = "ServiceDate"
        AddName(pName, pgmFServiceDate)
        pName = "UseCurrency"
        AddName(pName, pgmFUseCurrency)
        pName = "NameCurrency"
        AddName(pName, pgmFNameCurrency)
        pName = "UseTax"
        AddName(pName, fUseTax)
        pName = "TaxCode"
        AddName(pName, pgmFTaxCode)
        pName = "TaxOn"
        AddName(pName, pgmFTaxOn)
        pName = "OBDate"
        AddName(pName, pgmFOBDate)

        pName = "CC"
        AddName(pName, fCC)
        pName = "CCDATE"
        AddName(pName, fCCDATE)
        pName = "CCName"
        AddName(pName, fCCName)
        pName = "CCAddr"
        AddName(pName, fCCAddr)
        pName = "CCPostalCode"
        AddName(pName, fCCPostalCode)
        pName = "CCCompanyName"
        ' fCCCompanyName is an Object. VB converts it to Short for the ByRef call and writes the
        ' value back afterwards, still 167 because AddName does not change it.
        AddName(pName, fCCCompanyName)
        pName = "CheckNum"
        AddName(pName, pgmfCheckNum)
        pName = "MarkUp"
        AddName(pName, fMarkUP)
        pName = "ToSend"
        AddName(pName, pgmFToSend)

        pName = "TRANSTYPE"
        AddName(pName, fTRANSTYPE)


        pName = "VER"

        AddName(pName, fVer)
        pName = "REL"
        AddName(pName, fRel)

        pName = "IMPORTEDBEFORE"

        AddName(pName, fImportedBefore)
        pName = "FROMTIMER"
        AddName(pName, fFromTimer)
        pName = "COMPANYCREATETIME"
        AddName(pName, fCompanyCreateTime)
        pName = "EMP"
        AddName(pName, pgmfEmp)
        pName = "ITEM"
        AddName(pName, fItem)
        pName = "PITEM"
        AddName(pName, pgmfPItem)
        pName = "DURATION"
        AddName(pName, pgmFDuration)
        pName = "BILLINGSTATUS"
        AddName(pName, pgmfBillingStatus)

        pName = "PROJ"
        AddName(pName, pgmfProj)
        pName = "ISBILLABLE"
        AddName(pName, fIsbillable)
        pName = "JOB"
        AddName(pName, pgmfJob)
        pName = "XFERTOPAYROLL"
        AddName(pName, fXfertoPayroll)
        pName = "VATCODE"
        AddName(pName, pgmfVatCode)
        pName = "VATRATE"
        AddName(pName, fVatRate)
        pName = "VATAMOUNT"
        AddName(pName, pgmFVATAmount)


        pName = "LISTID"
        AddName(pName, fListID)
        pName = "ISBOUGHTANDSOLD"
        AddName(pName, fIsBoughtAndSold)
        pName = "MPN"
        AddName(pName, fMPN)
        pName = "InventorySite"
        AddName(pName, fInventorySite)
        pName = "TaxAmount"
        AddName(pName, pgmFTaxAmount)
        pName = "PayItem"
        AddName(pName, fPayItem)
        pName = "YearToDate"
        AddName(pName, fYearToDate)
        pName = "WageBase"
        AddName(pName, fWageBase)
        pName = "DELIVERYMETHOD"
        AddName(pName, pgmfDeliveryMethod)
        pName = "JOBTITLE"
        AddName(pName, pgmfJobTitle)
        pName = "VOID"
        AddName(pName, fVOID)
        pName = "DELETE"
        AddName(pName, fDELETE)
        pName = "SSNO"
        AddName(pName, pgmFSSNo)
        pName = "HIREDDATE"
        AddName(pName, fHiredDate)
        pName = "RELEASEDDATE"
        AddName(pName, fReleasedDate)
        pName = "BIRTHDATE"
        AddName(pName, fBirthDate)

        pName = "EMPLOYEETYPE"
        AddName(pName, fEmployeeType)
        pName = "RATE"
        AddName(pName, pgmfRate)
        pName = "DiscPer"
        AddName(pName, pgmFDiscPer)
        pName = "StdDueDays"
        AddName(pName, pgmFStdDueDays)
        pName = "StdDiscDays"
        AddName(pName, pgmFStdDiscDays)
        pName = "DayOfMonthDue"
        AddName(pName, pgmFDayOfMonthDue)
        pName = "DiscDayOfMonth"
        AddName(pName, pgmfDiscDayOfMonth)
        pName = "DateMinDay"
        AddName(pName, pgmffDateMinDay)


        pName = "TermsType"
        AddName(pName, pgmFTermsType)
        pName = "WebSite"
        AddName(pName, pgmFWebSIte)
        pName = "SKU"
        AddName(pName, pgmFSKU)
        pName = "InventoryStartDate"
        AddName(pName, pgmFInventoryStartDate)
        pName = "TrackingNum"
        AddName(pName, pgmfTrackingNum)
        pName = "Deposit"
        AddName(pName, pgmFDeposit)

        ' Position 0 holds ACCNT only if CommonHeaderHouseKeeper numbered pgmfACCNT first; any
        ' other value means the numbering and the names are out of step. Answering No ends through
        ' CloseEnd, and Yes carries on with the table as it is.
        If IIFNamesAR(0) <> "ACCNT" Then
            Msg = "Invalid Heading table. Continue?"
            retB = MsgBox(Msg, MsgBoxStyle.YesNo)
            If retB = MsgBoxResult.No Then
                CloseEnd("")
            End If
        End If

        ' PTINPUT is named only in testing. Otherwise the slot at fPTInput's position, 136, is not
        ' written by this method.
        If MyTesting Then
            pName = "PTINPUT"
            AddName(pName, fPTInput)
        End If

        Exit Sub

' Outside testing, this only shows the message and leaves the method, so the names after the
' failing one are not added and the caller continues. In testing, Resume retries the failing
' statement after the break.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Names Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        MsgBox(Msg)

    End Sub  ' AddNames()
    ''' <summary>
    ''' Stores one name and keeps NameNdx at the largest position seen so far. Both parameters are
    ''' ByRef, but neither is changed.
    ''' </summary>
    Private Sub AddName(ByRef Nm As String, ByRef n As Short)

        On Error GoTo ErrHandler

        ' Overwrites any earlier name at that position. A position beyond IIFNamesAR's bounds
        ' raises an error, which is handled below.
        IIFNamesAR(n) = UCase(Nm)

        ' NameNdx is raised only when n is at least its current value. After AddNames it therefore
        ' holds the highest position named, 217 for Deposit, unless it already held more.
        If n < NameNdx Then
            Exit Sub
        End If
        NameNdx = n

        Exit Sub

' In testing, this breaks into the debugger and then leaves without storing the name. Otherwise it
' shows the message and calls CloseEnd.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Name Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Debugger.Break()
        Else
            MsgBox(Msg)
            CloseEnd("")
        End If
    End Sub  ' AddName(ByRef Nm As String, ByRef n As Short)

    ''' <summary>
    ''' Looks up the field at position pNdxAR(pNdx) in pFlds, or in Flds when pFlds is not an array,
    ''' and returns True only when GetIfThere reports success. pTo is cleared near the start, so it
    ''' is empty on every False path that returns before GetIfThere.
    ''' </summary>
    Public Function GetFldIfThere(ByRef pTo As String,
                          ByVal pNdx As Short,
                          ByVal pFlds() As String,
                          ByVal pNdxAR() As Short,
                          Optional pUCase As Boolean = False,
                          Optional pOffset As Short = 0,
                          Optional ByRef pOutIsDefined As Boolean = False,
                          Optional ByVal pHowMany As Short = 1,
                          Optional ByVal pSep As String = " ",
                          Optional pTrim As Boolean = True,
                          Optional ByRef pForceNumberAdd As Boolean = False,
                          Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        On Error GoTo ErrHandler


        pTo = ""
        Dim tF() As String

        ' Reset so a caller does not see a leftover True when the lookup stops early.
        pOutIsDefined = False

        ' Flds is taken first so tF is never left unassigned. IsArray returns False for Nothing,
        ' so a Nothing pFlds falls back to Flds.
        tF = Flds ' so has a default value
        If IsArray(pFlds) Then
            tF = pFlds
        End If

        ' Leaves through ErrExit with the default False and a reason, so the debug line is
        ' written.
        If pNdxAR Is Nothing Then
            pOutReason = "p NdxAR is nothing"
            GoTo ErrExit
        End If

        ' Together with the ElseIf, this rejects a negative pNdx, and a stored position that is
        ' negative (the -1 and -312 marks set in this module) or not below UBound(tF). For
        ' example, with tF sized 0 To 222, stored positions 0 to 221 pass and 222 does not. These
        ' early Returns skip the debug line at ErrExit. A pNdx past the end of pNdxAR raises an
        ' error that goes to ErrHandler.
        If pNdx < 0 Then
            Return False
        ElseIf pNdxAR(pNdx) < 0 OrElse pNdxAR(pNdx) >= UBound(tF) Then
            Return False
        End If

        ' GetIfThere does the reading. pUCase, pOffset, pOutIsDefined and pOutReason pass through
        ' to it, and its return value becomes this function's result.
        GetFldIfThere = GetIfThere(pTo, pNdxAR, pNdx, tF, pUCase, pOffset, pOutIsDefined, True, True, pOutReason)

ErrExit:
        ' Logs every False result that reaches this point and any non-empty reason, including a
        ' True result that came back with a reason.
        If GetFldIfThere = False OrElse pOutReason <> "" Then
            fnDebug("Get Fld if there Exit " & CStr(GetFldIfThere) & " " & pOutReason, 5, False, True, True, False, "")
        End If

        Exit Function

ErrHandler:
        ' The reason carries the error number and text, so it reaches both the caller, through
        ' pOutReason, and the log.
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get Fld if there Err=" & Ern & " " & Erd
        If MyTesting Then
            Debugger.Break()
            ' In testing, control goes back to ErrExit after the debugger break.
            Resume ErrExit
            Resume
        End If

        ' Outside testing, the error is reported as CRITICAL together with InCntWorkingOn and a
        ' Yes/No prompt.
        ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason,
                  "YES to continue, NO to terminate",
                   MsgBoxStyle.YesNo, MsgBoxResult.No,
                   False, False,
                   True, True)
        ' Returns through ErrExit, so the debug line is written. The result is whatever had been
        ' set, which is False if the error came before GetIfThere returned.
        Resume ErrExit

    End Function  ' GetFldIfThere(ByRef pTo As String,

End Module

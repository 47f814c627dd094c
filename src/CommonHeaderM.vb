Option Strict Off
Option Explicit On

''' <summary>
''' Column maps of the IIF records. Each field the program reads has a fixed index (the pgmF* and
''' f* constants below), and IIFNamesAR holds its IIF column name at that index. A header line
''' ("!TRNS", "!SPL", "!CUST", "!VEND", "!INVITEM"...) is matched against IIFNamesAR by
''' frmMain.FillNameFromHdrs, which stores in the record type's index table the column where each
''' field was found; a negative entry means the record has no such column. For example, after
''' "!SPL TRNSTYPE DATE ACCNT AMOUNT", sNdxAR(pgmfAMOUNT) is 4 and Flds(sNdxAR(pgmfAMOUNT)) is the
''' amount of each SPL line.
''' </summary>
Module CommonHeaderM

    ''' <summary>
    ''' Index table of the current list or split record (SPL, CUST, VEND, INVITEM...).
    ''' </summary>
    Public sNdxAR() As Short
    ''' <summary>
    ''' Index table of the TRNS record, read with TrnsFlds.
    ''' </summary>
    Public tNdxAR() As Short
    ''' <summary>
    ''' Copy of the last index table built or selected.
    ''' </summary>
    Public xNdxAR() As Short
    ''' <summary>
    ''' Index table of the ASSEMBLY record, kept for its data extensions.
    ''' </summary>
    Public TrnsAssmNdxAR() As Short
    ''' <summary>
    ''' Index table of the automatic sales tax line.
    ''' </summary>
    Public AutoSTAXNdxAR() As Short
    ''' <summary>
    ''' Fields of the TRNS record (or of the group or assembly record) while its lines are read.
    ''' </summary>
    Public TrnsFlds() As String
    ''' <summary>
    ''' Fields of the automatic sales tax line, read with AutoSTAXNdxAR.
    ''' </summary>
    Public AutoSTAXFlds() As String
    ''' <summary>
    ''' IIF column name of each field index, as it appears in a header with "_" removed.
    ''' </summary>
    Public IIFNamesAR() As String
    ''' <summary>
    ''' Position of the current record type in HdrNamesAR and HdrsNdxAR; negative before any header.
    ''' </summary>
    Public thisHdrNdx As Short

    ' Transaction columns (!TRNS and !SPL)
    Public Const pgmFTRNSTYPE As Short = 0, pgmFDate As Short = 1, pgmFAccnt As Short = 2, pgmFName As Short = 3, fClass As Short = 4
    Public Const pgmfAMOUNT As Short = 5, pgmfDOCNUM As Short = 6, pgmFMemo As Short = 7, fCLEAR As Short = 8, pgmFToPrint As Short = 9
    Public Const fNAMEISTAXABLE As Short = 10, pgmfADDR1 As Short = 11, pgmfADDR2 As Short = 12, pgmfADDR3 As Short = 13, pgmfADDR4 As Short = 14
    Public Const pgmfADDR5 As Short = 15, pgmFDUEDATE As Short = 16, pgmFTerms As Short = 17, pgmFPaid As Short = 18, fPAYMETH As Short = 19
    Public Const fSHIPVIA As Short = 20, fSHIPDATE As Short = 21, pgmFOther As Short = 22, pgmFOther1 As Short = 23, pgmfREP As Short = 24
    Public Const fFOB As Short = 25, fPONum As Short = 26, pgmFINVMEMO As Short = 27, pgmfSADDR1 As Short = 28, pgmfSADDR2 As Short = 29
    Public Const pgmfSADDR3 As Short = 30, pgmfSADDR4 As Short = 31, pgmfSADDR5 As Short = 32, fToSend As Short = 33, fTemplate As Short = 34
    Public Const pgmFSaleNo As Short = 35, fTRANSTYPE As Short = 36, fCheckNum As Short = 37, pgmfQNTY As Short = 38, pgmfPRICE As Short = 39
    Public Const pgmFInvItem As Short = 40, pgmfTAXABLE As Short = 41, fServiceDate As Short = 42, pgmFOther2 As Short = 43, pgmFOther3 As Short = 44
    Public Const pgmFExtra As Short = 45, pgmFTaxCode As Short = 46, pgmFSalesTtaxCode As Short = 47, fVatCode As Short = 48, fVatAmt As Short = 49
    Public Const pgmFUOM As Short = 50, pgmFInventorySite As Short = 51, pgmFMarkUp As Short = 52, fCLosed As Short = 53
    ' Name lists (!CUST, !VEND, !EMP, !OTHERNAME)
    Public Const pgmFREFNUM As Short = 54, pgmFListID As Short = 55, pgmFBAddr1 As Short = 56, pgmFBAddr2 As Short = 57, pgmFBAddr3 As Short = 58
    Public Const pgmFBAddr4 As Short = 59, pgmFBAddr5 As Short = 60, fbCity As Short = 61, fbState As Short = 62, fbPostalCode As Short = 63
    Public Const fbCountry As Short = 64, fsCity As Short = 65, fsState As Short = 66, fsPostalCode As Short = 67, fsCountry As Short = 68
    Public Const fCity As Short = 69, fState As Short = 70, fPostalCode As Short = 71, fCountry As Short = 72, fPHONE1 As Short = 73
    Public Const fPHONE2 As Short = 74, fMobile As Short = 75, fFAXNUM As Short = 76, fEMAIL As Short = 77, fCCEmail As Short = 78
    Public Const pgmFNote As Short = 79, pgmFNotePad As Short = 80, pgmFNOTES As Short = 81, fCONT1 As Short = 82, fCONT2 As Short = 83
    Public Const fJobTitle As Short = 84, fCTYPE As Short = 85, fVTYPE As Short = 86, fLIMIT As Short = 87, pgmfRESALENUM As Short = 88
    Public Const pgmFTaxItem As Short = 89, pgmFSALUTATION As Short = 90, pgmfCompanyName As Short = 91, pgmFFIRSTNAME As Short = 92, pgmfMIDINIT As Short = 93
    Public Const pgmfLASTNAME As Short = 94, fPRINTAS As Short = 95, fTAXID As Short = 96, pgmF1099 As Short = 97, pgmfHidden As Short = 98
    Public Const fNameCurrency As Short = 99, fDeliveryMethod As Short = 100, fCC As Short = 101, fCCName As Short = 102, fCCAddr As Short = 103
    Public Const fCCPostalCode As Short = 104, fCCDATE As Short = 105, fACCNUM As Short = 106, FSSNo As Short = 107, fHiredDate As Short = 108
    Public Const fReleasedDate As Short = 109, fBirthDate As Short = 110, fEmployeeType As Short = 111
    ' Custom fields 1 to 15, in order
    Public Const pgmFCustFld1 As Short = 112, pgmFCustFld15 As Short = 126
    ' Items (!INVITEM) and accounts (!ACCNT)
    Public Const fINVITEMTYPE As Short = 127, fDESC As Short = 128, fPURCHASEDESC As Short = 129, fASSETACCNT As Short = 130, fCOGSACCNT As Short = 131
    Public Const fQNTYVAL As Short = 132, pgmfCOST As Short = 133, fTAXVEND As Short = 134, pgmFPrefVend As Short = 135, fREORDERPOINT As Short = 136
    Public Const fISPASSEDTHRU As Short = 137, fIsBoughtAndSold As Short = 138, fMPN As Short = 139, fValue As Short = 140, fACCNTTYPE As Short = 141
    Public Const fOBAmount As Short = 142, fBANKNUM As Short = 143
    ' Time activities (!TIMEACT)
    Public Const fJob As Short = 144, fEmp As Short = 145, fItem As Short = 146, fPItem As Short = 147, fDuration As Short = 148
    Public Const fProj As Short = 149, fBillingStatus As Short = 150, pgmFRate As Short = 151
    ' Custom field dictionaries (!CUSTNAMEDICT, !CUSTITEMDICT)
    Public Const fINDEX As Short = 152, fLABEL As Short = 153, fINUSE As Short = 154, fCUSTOMER As Short = 155, fVENDOR As Short = 156
    Public Const fEMPLOYEE As Short = 157
    ' Program columns: FUNCTION RENAME or DELETE, with NEWNAME
    Public Const fFunction As Short = 158, fNewName As Short = 159
    ''' <summary>
    ''' Top index of the tables. It names no field, as DoCommonDefHdr never marks the top entry absent.
    ''' </summary>
    Public Const IIFHdrColMax As Short = 160

    ''' <summary>
    ''' Fills IIFNamesAR in the order of the index constants above, sets NameNdx, the last index
    ''' the header reader compares, and marks every field of sNdxAR and tNdxAR absent (-1) until a
    ''' header line is read.
    ''' </summary>
    Public Sub CommonHeaderHouseKeeper()
        Dim sNames() As String = Split(
            "TRNSTYPE,DATE,ACCNT,NAME,CLASS,AMOUNT,DOCNUM,MEMO,CLEAR,TOPRINT,NAMEISTAXABLE,ADDR1," & _
            "ADDR2,ADDR3,ADDR4,ADDR5,DUEDATE,TERMS,PAID,PAYMETH,SHIPVIA,SHIPDATE,OTHER,OTHER1,REP," & _
            "FOB,PONUM,INVMEMO,SADDR1,SADDR2,SADDR3,SADDR4,SADDR5,TOSEND,TEMPLATE,SALENO,TRANSTYPE," & _
            "CHECKNUM,QNTY,PRICE,INVITEM,TAXABLE,SERVICEDATE,OTHER2,OTHER3,EXTRA,TAXCODE," & _
            "SALESTAXCODE,VATCODE,VATAMT,UOM,INVENTORYSITE,MARKUP,CLOSED,REFNUM,LISTID,BADDR1,BADDR2," & _
            "BADDR3,BADDR4,BADDR5,BCITY,BSTATE,BPOSTALCODE,BCOUNTRY,SCITY,SSTATE,SPOSTALCODE," & _
            "SCOUNTRY,CITY,STATE,POSTALCODE,COUNTRY,PHONE1,PHONE2,MOBILE,FAXNUM,EMAIL,CCEMAIL,NOTE," & _
            "NOTEPAD,NOTES,CONT1,CONT2,JOBTITLE,CTYPE,VTYPE,LIMIT,RESALENUM,TAXITEM,SALUTATION," & _
            "COMPANYNAME,FIRSTNAME,MIDINIT,LASTNAME,PRINTAS,TAXID,1099,HIDDEN,NAMECURRENCY," & _
            "DELIVERYMETHOD,CC,CCNAME,CCADDR,CCPOSTALCODE,CCDATE,ACCNUM,SSNO,HIREDDATE,RELEASEDDATE," & _
            "BIRTHDATE,EMPLOYEETYPE,CUSTFLD1,CUSTFLD2,CUSTFLD3,CUSTFLD4,CUSTFLD5,CUSTFLD6,CUSTFLD7," & _
            "CUSTFLD8,CUSTFLD9,CUSTFLD10,CUSTFLD11,CUSTFLD12,CUSTFLD13,CUSTFLD14,CUSTFLD15," & _
            "INVITEMTYPE,DESC,PURCHASEDESC,ASSETACCNT,COGSACCNT,QNTYVAL,COST,TAXVEND,PREFVEND," & _
            "REORDERPOINT,ISPASSEDTHRU,ISBOUGHTANDSOLD,MPN,VALUE,ACCNTTYPE,OBAMOUNT,BANKNUM,JOB,EMP," & _
            "ITEM,PITEM,DURATION,PROJ,BILLINGSTATUS,RATE,INDEX,LABEL,INUSE,CUSTOMER,VENDOR,EMPLOYEE," & _
            "FUNCTION,NEWNAME", ",")
        Dim i As Short

        ReDim IIFNamesAR(IIFHdrColMax)
        ReDim sNdxAR(IIFHdrColMax)
        ReDim tNdxAR(IIFHdrColMax)
        For i = 0 To IIFHdrColMax
            If i <= UBound(sNames) Then IIFNamesAR(i) = sNames(i)
            sNdxAR(i) = -1
            tNdxAR(i) = -1
        Next i
        NameNdx = IIFHdrColMax
    End Sub

End Module

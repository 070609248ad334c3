Imports System.Configuration
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports Intuit.Ipp.Data
Imports IIFImporter.CommonM
Imports IIFImporter.aAppOAuth2
Imports BRIRORO
Imports System.Xml.Serialization
Imports IIFImporter.qbCommon
Imports IIFImporter.qbCommonOAuth2
Imports Newtonsoft.Json
Imports IIFImporter.OSCommon
Imports IIFImporter.ChangeControl
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter


Partial Module aIIFImporterM






    Public Sub MainMod()

        Dim e As Integer
        Dim ErrStr As String = ""

        WhereAT = " Main Mod Entry"

        Try
            System.Net.ServicePointManager.SecurityProtocol =
                   System.Net.SecurityProtocolType.Tls12
            WhereAT = "MM 362"
            cAppName = "LorveTor's IIFImporter"

            WhereAT = " Main Mod Instr 365"
            If InStr(UCase(My.Application.Info.DirectoryPath), "\ACCNT\CODE\") > 0 _
                    OrElse
                    InStr(My.Application.Info.DirectoryPath, "\AccntCodePackaging\") > 0 Then
                WhereAT = "MM 369"

                e = e

                MyTesting = True
                MyComputer = True

                WhereAT = " Main Mod Instr 371"
                If Not MyTesting Then
                    Stop
                    thisPV = 3
                Else
                    thisPV = 3
                End If
                BackOutSupported = MyTesting
            End If

            WhereAT = " Main Mod 381"
            If MyTestingOAuth2Login Then
                Stop
            End If

            Dim pwLine As String = ConfigurationSettings.AppSettings("SandBox")

            If MyTesting Then
                If isSandBox Then
                    fnDebug("Main Mod - Sandbox being used ", 5, False, True, True, False, "")
                    TheConsumerKey = "YOUR_SANDBOX_CONSUMER_KEY"
                    TheConsumerSecret = "YOUR_SANDBOX_CONSUMER_SECRET"
                End If

            End If


            WhereAT = "MM 397"
            WhereAT = " Main Mod 396"

            e = 40


            ReDim CtlCollectionAR(e)
            ReDim FormsAR(e)
            ReDim FormsNdxAR(e)

            ReDim Preserve CtlCollectionAR(e)
            ReDim Preserve FormsAR(e)
            ReDim Preserve FormsNdxAR(e)

            ReDim CFTrnsAR(2)      'need for read of control file, 0='general ctl file',  1,2 = normal
            ReDim CFLIneAR(2)    '                            , 0-specific given type,  1,2 = normal
            ReDim AccntOverridesTrnsTypeAR(0, 0)  'locked out and other transtypes
            ReDim AccntOverridesAccntIfItsAR(0, 0)
            QBPriceDecs = 5  'tamd how many decials are showing on xacts on current form, 5 maybe outdates so always set to 5 

            IsVistaSupported = True   'temp 
            DoSalesTax = True

            AppPath = My.Application.Info.DirectoryPath


            AppVer = My.Application.Info.Version.ToString
            Dim LeftVer As String = AppVer
            e = InStr(AppVer, " ")  '5.0.0 VANILLA
            If e > 0 Then LeftVer = Trim(Left(LeftVer, e - 1))
            sAR = Split(LeftVer, ".")
            sarCnt = UBound(sAR)

            Dim LeftVerFormat As String = ""
            If sarCnt > 1 Then LeftVerFormat = Format(Val(sAR(0)), "0000.") & "." &
                Format(Val(sAR(1)), "0000.") & "." &
                Format(Val(sAR(2)), "0000.") & "." &
                Format(Val(sAR(3)), "0000")

            If sAR.Last <> "0" Then Beta = "Beta"

            WhereAT = " Main Mod 423"
            AppVerFormat4 = LeftVerFormat

            AppVer = AppVer & " " & Beta
            ThisVer = AppVer
            ThisVerNo = AppVerFormat4

            AccntAP = "QuickBooks"   'temp till introduce program code here,  -- okay this is whether with AP an Accounts Payable or Credit card( accnt)

            DoingForIntuitBol = False

            If MyTesting Then

                If thisPV < 0 OrElse pvTrial Then  'use next to last number which is 'changepvlevel' and if not zero then its a a current eval rather than a package level 
                    pvTrial = False
                End If

            End If

            WhereAT = " Main Mod 443"
            If Left(Command(), 1) <> ";" Then
                MyCommand = Command()   'prod  gather up whatever folks tack on to the command line
                WhereAT = " Main Mod 444"
            End If

            If MyCommand <> "" Then
                e = MyCommand.IndexOf(";")
                WhereAT = " Main Mod 446 " & e
                If e > 0 Then
                    MyCommand = Left(MyCommand, e)
                    WhereAT = " Main Mod 447"
                End If
            End If

            Dim nMyCommand As String
            nMyCommand = Trim(MyCommand)
            WhereAT = " Main Mod 449"

            ArgAR = Split(nMyCommand, "/")
            ArgCnt = UBound(ArgAR)
            WhereAT = " Main Mod 450"

            'Always check Invoice class, invline part  line layouts, first
            CheckInvoiceBounds(
                        True, 100, 100, -3, False)

            HdrNdx = 0
            ReDim HdrsNdxAR(HdrNdx + 10)
            ReDim HdrNamesAR(HdrNdx + 10)
            thisHdrNdx = -11

            WhereAT = " Main Mod 456"
            DebugLevel = 9

            WhereAT = " Main Mod 471"

            If Left(Command(), 1) <> ";" Then
                MyCommand = Command()   'prod  gather up whatever folks tack on to the command line
                WhereAT = " Main Mod 473"

                If MyCommand <> "" Then
                    e = MyCommand.IndexOf(";")
                    If e > 0 Then
                        If MyCommand <> "" Then MyCommand = Left(MyCommand, e)
                    End If
                End If
            End If

            WhereAT = " Main Mod 479"
            ' doQBReopen starts the program again with "restarting", which is no file to import.
            If InStr(MyCommand, "restarting") Then MyCommand = Trim(Replace(MyCommand, "restarting", ""))
            pvTrial = True   'until its general released do not enforce purchase kicks  -- eval state otherwise even with cc of -3
            If Not MyTesting Then thisPV = -8    'test in access in vb  always leave as trial version during development, only change once final build is made.

            e = 90
            ReDim MyCustAR(e)
            ReDim MyCustLevelAR(e)
            ReDim MyCountryAR(e)
            ReDim MyCustGrpAR(e)
            ReDim MyQBOEAR(e)
            ReDim MyRegOwnerAR(e)
            ReDim MyRegOrgAR(e)
            ReDim MyRegLevelAR(e)
            ReDim MyRegCountryAR(e)
            ReDim MyCustGrpAR(e)
            e = 0
            WhereAT = " Main Mod 488"

            MyCustAR(e) = "LorveTor Testing Premier"
            MyCustLevelAR(e) = 7
            e = e + 1

            ReDim Preserve MyCustAR(e)
            ReDim Preserve MyCustLevelAR(e)
            ReDim Preserve MyCountryAR(e)
            ReDim Preserve MyCustGrpAR(e)
            ReDim Preserve MyQBOEAR(e)

            e = 1
            ReDim MyRegOrgAR(e)

            Dim MyRegStreetAR(e) As String
            Dim MyRegCityAR(e) As String
            Dim MyRegStateAR(e) As String


            ReDim MyRegLevelAR(e)
            ReDim MyRegCountryAR(e)

            Dim MyRegDirtyAR(e) As Boolean
            e = 0

            MyRegOrgAR(e) = "TestLorveTor"
            MyRegLevelAR(e) = 9
            e = e + 1
            ReDim Preserve MyRegOrgAR(e)
            ReDim Preserve MyRegStreetAR(e)
            ReDim Preserve MyRegCityAR(e)

            ReDim Preserve MyRegLevelAR(e)
            ReDim Preserve MyRegCountryAR(e)
            ReDim Preserve MyRegStateAR(e)

            ReDim Preserve MyRegDirtyAR(e)

            Dim ErrAt As String = ""
            CommonHousekeeper(ErrAt)
            ' The registration and update host kept in the working folder, as frmMainDelExp.Main reads it: a URL replaces AaaTeXSSLURL.
            If File.Exists(ProdPath & "HostName.txt") AndAlso File.ReadAllText(ProdPath & "HostName.txt").Contains("/") Then AaaTeXSSLURL = File.ReadAllText(ProdPath & "HostName.txt").Trim


            BpVcPtr = 0  'index 
            ReDim BpVcAmtDblAR(0)
            ReDim BpVcTxnIDAR(0)
            ReDim BpVCAPAccntAR(0)

            SysFileObj = CreateObject("Scripting.FileSystemObject")

            ReDim sNdxAR(230)
            ReDim tNdxAR(230)

            ReDim IIFNamesAR(230)

            ReDim ReplaceFromAR(repNdx + 1)
            ReDim ReplaceToAR(repNdx + 1)

            Dim DonotCalculatedNetThisFld(2) As String
            Dim DidforceCFCzFld(2) As Boolean

            Dim UnForcedLen(2) As Short
            Dim IIFCustomFldDfltCh(2) As String
            ReDim IIFCustomFldUserOtherAR(2)
            Dim IIFCustomFldByTransTypeAR(2) As String


            Dim IIFCustomFldsNdx(2) As Short

            myVbYesNo = 4  'When you use the System.Windows.Forms.MessageBox.Show() method to display a message box, you must add the System.Windows.Forms.MessageBoxButtons to the arguments passed to the Show method. The default value is System.Windows.Forms.MessageBoxButtons.OK.
            If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
                retB = MsgBox("Required installation folder not found " & ProdPath, vbCritical, "IIFImporter")
                If MyTesting Then
                    e = e
                End If
                End
            End If
            HouseKeeper()
            ' The sign-in host kept in the product folder (CallService stores Redirect/HostURL.txt there).
            If File.Exists(ProdPath & "OAuth2log.txt") AndAlso File.ReadAllText(ProdPath & "OAuth2log.txt").Trim <> "" Then OAuth2URL = File.ReadAllText(ProdPath & "OAuth2log.txt").Trim

            Invoice = "INVOICE"

            If qbCountry = "AU" Then

            End If

            If EnvironWrites() Then e = e

        Catch ex As Exception
            ErrStr = "Main Mod Err=" & Err.Number & " " & ex.Message & " whereat=" & WhereAT
            If ex.InnerException IsNot Nothing Then ErrStr = ErrStr & " " & ex.InnerException.Message
            If MyTesting Then Stop
            fnDebug(ErrStr, 5, False, True, True, False, "")
            MsgBox(ErrStr)  ' kill this program
            End
        End Try


        ErrStr = "Main - ending " & AaaTeXSSLURL
        fnDebug(ErrStr, 5, False, True, True, False, "")


    End Sub


    Public Sub CommonHousekeeper(Optional ByRef pOutReason As String = "")

        Dim e As Integer

        pOutReason = ""

        Dim ErrStr As String = ""
        SysFileObj = CreateObject("Scripting.FileSystemObject")

        DoEnviron(ErrStr)

        SecurityData = "~" & SystemCPUID & "~" & SystemDiskIDPF

        If Not OSServerChecks(pOutReason) Then

            e = e

            LorveTorProdPath = LorveTorSharedPath
            LorveTorFolder = ProgramFiles & "LorveTor\"

            ProdPath = SlashAdd(LorveTorSharedPath & "IIFImporter")
        Else
            LorveTorProdPath = ProdPath

            SecurityData = "~" & SystemCPUID & "~" & SystemDiskIDPF
        End If


        UserQBODatPath = ProdPath

        MapPath = ProdPath   'A client on the LorveTor server will not be able to see all of PROGRAM FILES dir
        SQLPath = ProdPath
        CMDPath = ProdPath
        XMLPath = ProdPath '  (alternative access path that shouldn't have to go up to the bridge
        DataPath = ProdPath   'cause notall direct network subdirs are automatically registered)

        CTLPath = ProdPath & "CTL\"

        pvTrial = True   'until its general released do not enforce purchase kicks  -- eval state otherwise even with cc of -3
        If Not MyTesting Then thisPV = -9292    'test in access in vb  always leave as trial version during development, only change once final build is made.


        PPWasJustCreated = False
        If Not My.Computer.FileSystem.DirectoryExists(LorveTorSharedPath) Then
            MkDir(LorveTorSharedPath)  'this should always exist unless came in thru b.g.installer
            PPWasJustCreated = True
        End If
        If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
            MkDir(ProdPath)
            PPWasJustCreated = True
        End If

        DebugPath = ProdPath   'debug writes need to be local cause they are for local debugging for the most part

        INIPath = ProdPath

        'for stuff like GatherPrevTranData line ctl so not need to open access projects 
        If OSCommon.OsIsVista Then   'need a write portion
            WorkPath = ProdPath
        Else    'for winxp and win2003
            WorkPath = ProdPath   'already read in via QBOUserDat
        End If    ' Not OSCommon.OsIsVista Then

        DataPath = ProdPath

        SQLPath = ProdPath


        CTLPath = ProdPath & "CTL\"
        MapPath = ProdPath

        ErrStr = "CM, OS ProductName/ver =" & osProductName & "  /  " & OSCurrentVersion
        fnDebug(ErrStr, 5, False, True, True, False, "")

        GetINIFFN(FromCMCon, PPWasJustCreated)


        If Not MyComputer AndAlso Not OSCommon.OsIsVista Then
            Dim IFIPDrive As String = SysFileObj.GetDriveName(AaaTeXEXEPath)
            Dim ReadDrive As String = SysFileObj.GetDriveName(AppPath)
            If IFIPDrive <> ReadDrive Then   'shared IIFImporterPackages need to be on same drive as rest of programs code to be fully used  dd, drive is changed by dividing program into pieces
                AaaTeXEXEPath = ReadDrive & Mid(AaaTeXEXEPath, Len(ReadDrive) + 1)
            End If

        End If

        If Not My.Computer.FileSystem.DirectoryExists(CTLPath) Then MkDir(CTLPath)

        Pth = ProdPath

        ReDim TheCountsAR(TCCntMaxEn)
        ReDim TheAmtsAR(32)


        ReDim ForExeCountsAR(ForExeMaxEn)
        ReDim ForExeAmtsAR(ForExeMaxEn)

        e = 1
        MonthsAR(e) = "January"
        DaysInMoAR(e) = 31

        e = e + 1 : MonthsAR(e) = "February" : DaysInMoAR(e) = 28
        e = e + 1 : MonthsAR(e) = "March" : DaysInMoAR(e) = 31
        e = e + 1 : MonthsAR(e) = "April" : DaysInMoAR(e) = 30
        e = e + 1 : MonthsAR(e) = "May" : DaysInMoAR(e) = 31
        e = e + 1 : MonthsAR(e) = "June" : DaysInMoAR(e) = 30
        e = e + 1 : MonthsAR(e) = "July" : DaysInMoAR(e) = 31
        e = e + 1 : MonthsAR(e) = "August" : DaysInMoAR(e) = 31
        e = e + 1 : MonthsAR(e) = "September" : DaysInMoAR(e) = 30
        e = e + 1 : MonthsAR(e) = "October" : DaysInMoAR(e) = 31
        e = e + 1 : MonthsAR(e) = "November" : DaysInMoAR(e) = 30
        e = e + 1 : MonthsAR(e) = "December" : DaysInMoAR(e) = 31
        e = e + 1
        OSCountry = DoCountries()  'would like to avoid inadevertantly getting cdn country code but mutating into a US code everywhere
        qbCountry = OSCountry

        For e = 0 To UBound(pvLevelsAR)  'Start by assuming expired.
            pvLevelsAR(e) = "** Trial Expired ** " & e
        Next

        pvLevelsAR(1) = "LE"   'LE   no longer a things. -- Testing - must give every user access to layouts, forms, journalentries  As well as CM customization,...
        pvLevelsAR(2) = "Plain"   'Plain to Admin troubleshooting
        pvLevelsAR(3) = "Standard"   'Standard customer control
        pvLevelsAR(1) = "Lite - GJ"   'Lite  'no longer exists  - everyone is non paying user - being limited by caller service count.
        pvLevelsAR(5) = "Silver"     'no longer exists  -  will develope a olf c as needed for specials/
        pvLevelsAR(7) = "Gold"        'Gold
        pvLevelsAR(8) = "Platinum"   'need a platinum at treasury
        pvLevelsAR(9) = "Diamond"    'Diamond

        e = Year(Today)
        If e Mod 4 = 0 Then DaysInMoAR(2) = 29

        e = 20  'initial gues for the count ( do not use for anything but dimensing an array Do not CROSS use
        ReDim IniIgnoreKWAR(e)
        ReDim IniIgnoreKWFormAR(e)
        ReDim IniRepKWAR(e)
        ReDim IniRepKWFormAR(e)
        ReDim IniIgnoreKWValAR(e)
        ReDim IniFndValAR(e)
        ReDim IniRepValAR(e)


        e = 0  'ini file array counter
        e = 0
        ReDim Preserve IniIgnoreKWAR(e)
        ReDim Preserve IniIgnoreKWFormAR(e)
        ReDim Preserve IniRepKWAR(e)
        ReDim Preserve IniRepKWFormAR(e)
        ReDim Preserve IniIgnoreKWValAR(e)
        ReDim Preserve IniFndValAR(e)
        ReDim Preserve IniRepValAR(e)


    End Sub

    Public Function TxnDelSub(pTxnID As String, pTransType As ENTxnDelType,
                       Optional ByRef pOutCnt As Integer = 0,
                       Optional ByRef pOutReason As String = "") As Boolean

        Return False

    End Function

    Public Function ItemGroupModSubIIF() As Boolean

    End Function

    Public Function ItemSalesTaxModSubIIF() As Boolean

        Return False

    End Function

End Module

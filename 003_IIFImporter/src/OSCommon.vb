Imports System.Diagnostics
Imports System.Threading
Imports System.Globalization
Imports System.IO

''' <summary>
''' Holds process-wide environment, folder and hardware state. DoEnviron fills it and must run
''' before OSServerChecks, which builds on ProdPath, LorveTorProdExePath and UserLorveTorProdPath.
''' EnvironWrites only logs the result.
''' </summary>
Module OSCommon
  Public SysTimeZoneOffset As String

  Public SystemCPUID As String
  Public SystemMBID As String
  Public SystemDiskIDPF As String
  Public SystemDiskIDWF As String

  Public AppPath As String

  Public SystemIsServerBol As Boolean
  Public WFParmThere As Boolean
  Public WFBaseParmThere As Boolean
  Public SystemParmsAR() As String

  Public Const SE_ERR_OutOfMemory As Short = 0 'out of memory
  ''' <summary>
  ''' ShellExecute returns a value above 32 on success. 32 and below are the error codes listed
  ''' here.
  ''' </summary>
  Public Const SE_NoERR_IfOver As Short = 32
  Public Const SE_ERR_FNF As Short = 2 'file not found
  Public Const SE_ERR_PNF As Short = 3 'path not found 
  Public Const SE_ERR_ACCESSDENIED As Short = 5 ' access denied
  Public Const SE_ERR_OOM As Short = 8 ' out of memory
  Public Const SE_ERR_DLLNOTFOUND As Short = 32
  Public Const SE_ERR_SHARE As Short = 26
  Public Const SE_ERR_ASSOCINCOMPLETE As Short = 27
  Public Const SE_ERR_DDETIMEOUT As Short = 28
  Public Const SE_ERR_DDEFAIL As Short = 29
  Public Const SE_ERR_DDEBUSY As Short = 30
  Public Const SE_ERR_NOASSOC As Short = 31
  Public Const ERROR_BAD_FORMAT As Short = 11 'The EXE file is invalid

  Public ThisModName As String
  Public OSCountry As String

  Const BackSlash = "\"

  Const HKEY_LOCAL_MACHINE As Integer = &H80000002

  Public EnvironVarsAR() As String 'Array where each line contains vars/values
  Public EnvironVarsNdx As Short

  Public OsIsVista As Boolean

  Public LorveTorProgramData As String
  Public LorveTorProgramFiles As String
  Public LorveTorSharedPath As String
  Public LorveTorPublicDocumentsPath As String
  Public AppDataPath As String
  Public ProgramData As String 'the path to the users %userprofile%\applicationdata folder
  Public LorveTorProdExePath As String 'for the reg fix for downloads only there will be no updates of it
  Public SafePath As String
  Public ProgramFiles As String
  Public iniFFnInUserData As String
  Public LorveTorFolders As String
  Public UserAppData As String 'was App Data but they changed it in Win XP or Vista
  Public UserProfilePath As String
  Public CommonProgramFiles As String

  Public ProdPath As String 'this is the current full working path  



  Public UserQBODatPath As String 'path where didn't exe Qbo?.dat is. 
  Public UserProdPath As String 'path where IIFImporter and IIFImporterres, Temp, SYS and can be.
  Public UserLorveTorPath As String
  Public UserLorveTorAppData As String
  Public UserLorveTorProdPath As String

  Public OS As String
  Public LorveTorFolder As String
  Public AllUsersProfile As String
  Public LorveTorProdPath As String
  Public PublicPath As String
  Public LorveTorPublicPath As String
  Public SharedPath As String
  Public ProductSharedPath As String
  Public LorveTorProductProgramFiles As String
  Public LorveTorProductProgramData As String

  Public INIPath As String 'PRODPATH pointer from QBODat.Ini - Dsk cmd SQL XML files
  Public DataPath As String 'NOT USED path to QBODat.INI (different files for each coid) 
  Public CMDPath As String 'PRODPATH pointer from QBODat.DAT - Dsk cmd SQL XML files
  Public MapPath As String 'PRODPATH pointer from QBODat.DAT - Dsk cmd SQL XML files
  Public SQLPath As String 'PRODPATH pointer from QBODat.DAT - Dsk cmd SQL XML files
  Public XMLPath As String 'PRODPATH pointer from QBODat.DAT - Dsk cmd SQL XML files
  Public CTLPath As String
  Public IPPLogPath As String
  Public DebugPath As String
  Public DLPath As String
  Public HomePath As String
  Public HomePathNoDrive As String
  Public SystemUserName As String
  Public HomeDrive As String
  Public UserDocumentsPath As String

  Public ExePath As String

  Public osProductName As String
  Public RegisteredOwner As String
  Public RegisteredOrg As String
  Public OSCurrentVersion As String
  Public ComputerName As String
  Public IsVistaSupported As Boolean 'means Aero Enabled
  Public RootDrive As String 'what drive QB is on C usually 
  Public WinDir As String 'C:\Windows
  Public AaaTeXEXEPath As String
  ''' <summary>
  ''' The program's own folder under the name the About box uses.
  ''' </summary>
  Public ReadOnly Property LorveTorExePath As String
    Get
      Return AaaTeXEXEPath
    End Get
  End Property
  Public LorveTorWorkingPath As String
  Public LorveTorPath As String
  Public RegistryDateFormat As String
  Public ScriptsThrd As Thread = Nothing

  Public DotNetFrameWorkVer As String = ""
  Public DotNetFrameWorkVerFormat3_6 As String = ""
  Public osLanguage As String = "" 'the computers language doesn't jibe with internal QB coding so this reg fields and .net stuff is referred to in the prob script
  Public osLanguageName As String = ""
  Public osLanguageEnglishName As String = ""
  Public osLanguageDisplayName As String = ""

  ''' <summary>
  ''' Fills the module-wide environment and path globals. Returns True only when every step ran,
  ''' including the hardware identifiers. On any exception it returns False with the cause in
  ''' pOutReason.
  ''' </summary>
  Public Function DoEnviron(Optional ByRef pOutReason As String = "") As Boolean
    Const cSubName = "DoEnviron"
    Dim i As Short
    Dim EnvVar As String
    Dim EnvVarPath As String
    Dim TagMiddleData As String
    Dim S1 As String

    WhereAT = "DE Entry "
    pOutReason = ""

    Try
      EnvironVarsNdx = 0
      ' 201 slots. Eleven are filled below, and the array is trimmed near the end.
      ReDim EnvironVarsAR(EnvironVarsNdx + 200)

      ' OSServerChecks reads its .SYS file through this object.
      If SysFileObj Is Nothing Then SysFileObj = CreateObject("Scripting.FileSystemObject")

      RegisteredOwner = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows NT\CurrentVersion", "RegisteredOwner", "").ToString
      RegisteredOwner = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "RegisteredOwner", True, Nothing)
      RegisteredOrg = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "RegisteredOrganization", True, Nothing)
      If RegisteredOrg Is Nothing Then RegisteredOrg = ""
      osProductName = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
      OSCurrentVersion = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "CurrentVersion", True, Nothing)

      RegistryDateFormat = RegistryStuff.regQuery_A_Key(&H80000001, "Control Panel\International", "sShortDate", True, Nothing) 'HKEY_CURRENT_USER

      ' GetValue returns the "" default only when the value is missing. If the v4\Full key itself
      ' is absent, it returns Nothing and ToString throws into the outer Catch.
      DotNetFrameWorkVer = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", "Version", "").ToString

      WhereAT = "DE after Regs "
      ' A culture failure is only logged, leaving the language fields at "" rather than failing
      ' DoEnviron.
      Try
        Dim pCultureInfo As CultureInfo = CultureInfo.InstalledUICulture

        ' For an en-US install this gives English (United States)/English (United States)/en-US/.
        osLanguage = pCultureInfo.EnglishName & "/" & pCultureInfo.DisplayName & "/" & pCultureInfo.Name & "/"
        'Let's get OS language
        fnDebug("Do Environ Culture Info " & pCultureInfo.EnglishName, 5, False, True, True, False, "")
        osLanguageName = pCultureInfo.Name
        osLanguageEnglishName = pCultureInfo.EnglishName
        osLanguageDisplayName = pCultureInfo.DisplayName
      Catch ex As Exception
        fnDebug("Do Environ Culture Info failed Err=" & Err.Number & " " & ex.Message, 5, False, True, True, False, "")
      End Try


      ' Val reads the leading number of CurrentVersion, so "6.1" gives 6.1 and sets the flag.
      ' "5.1" sets it only through the product-name tests, and an empty version gives 0.
      If InStr(UCase(osProductName), "VISTA") > 0 _
      OrElse Left(osProductName, Len("Windows Server (R) 2008")) = "Windows Server (R) 2008" _
      OrElse Val(OSCurrentVersion) >= 6 _
      OrElse InStr(osProductName, "Windows 7") <> 0 Then
        OsIsVista = True 'IsVistaSupported = True by default
      End If

      WinDir = Environ("windir") 'like C:\Windows (not distinguished between vista)


      HomeDrive = Environ("HomeDrive")
      HomePathNoDrive = Environ("HomePath")
      ' C: and \Users\name give C:\Users\name\.
      HomePath = HomeDrive & HomePathNoDrive & "\"
      WhereAT = "DE 1111 "

      RootDrive = Environ("SystemDrive") 'C:
      ' Each entry is Name=value. EnvironVarsNdx is both the entry count and the next free slot.
      EnvironVarsAR(EnvironVarsNdx) = "SystemDrive" + "=" + RootDrive
      EnvironVarsNdx += 1


      OS = Environ("OS")
      EnvironVarsAR(EnvironVarsNdx) = "OS" + "=" + OS
      EnvironVarsNdx += 1

      ComputerName = Environ("COMPUTERNAME")

      EnvVar = Environ("USEsssRPROFILE")
      UserProfilePath = Environ("USERPROFILE") 'C:\Documents and Settings\user, Vista same
      EnvironVarsAR(EnvironVarsNdx) = "USERPROFILE" + "=" + UserProfilePath
      EnvironVarsNdx += 1


      ' The backslash is added only after the raw value is stored, so EnvironVarsAR keeps values
      ' exactly as read.
      If Right(UserProfilePath, 1) <> BackSlash Then UserProfilePath &= BackSlash


      AllUsersProfile = Environ("ALLUSERSPROFILE") 'C:\Documents and Settings\All Users
      EnvironVarsAR(EnvironVarsNdx) = "ALLUSERSPROFILE" + "=" + AllUsersProfile
      EnvironVarsNdx += 1

      ' Without ALLUSERSPROFILE (Mono) the user's home folder stands in for it.
      If AllUsersProfile = "" Then AllUsersProfile = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
      If AllUsersProfile <> "" Then
        AllUsersProfile = SlashAdd(AllUsersProfile)
      End If


      CommonProgramFiles = Environ("CommonProgramFiles") 'C:\Program Files\Common Files or C:\Program Files (x86)\Common Files
      EnvironVarsAR(EnvironVarsNdx) = "CommonProgramFiles" + "=" + CommonProgramFiles
      EnvironVarsNdx += 1
      If Right(CommonProgramFiles, 1) <> BackSlash Then CommonProgramFiles &= BackSlash

      ProgramFiles = Environ("ProgramFiles") 'C:\Program Files
      EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles" + "=" + ProgramFiles
      EnvironVarsNdx += 1
      If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles &= BackSlash 'C:\Program Files\

      WhereAT = "DE 1111 aaaa "
      LorveTorProgramFiles = ProgramFiles & "LorveTor" & BackSlash
      LorveTorProductProgramFiles = LorveTorProgramFiles & "IIFImporter" & BackSlash
      If MyTesting = False AndAlso MyComputer = False Then
        ' Outside testing, both program-files paths are the folder of the running exe, wherever it
        ' was started from.
        LorveTorProgramFiles = SlashAdd(My.Application.Info.DirectoryPath) ' (doing a reg fix it can be different exe)
        LorveTorProductProgramFiles = SlashAdd(My.Application.Info.DirectoryPath)
      End If

      ProgramData = Environ("ProgramData") 'C:\ProgramData
      EnvironVarsAR(EnvironVarsNdx) = "ProgramData" + "=" + ProgramData
      EnvironVarsNdx += 1
      If ProgramData <> "" Then
        If Right(ProgramData, 1) <> BackSlash Then ProgramData &= BackSlash
      Else
        ' Without ProgramData, data folders go under Program Files, which already ends with a
        ' backslash.
        ProgramData = ProgramFiles
      End If
      LorveTorProgramData = ProgramData & "LorveTor" & BackSlash
      LorveTorProductProgramData = LorveTorProgramData & "IIFImporter" & BackSlash

      WhereAT = "DE 1111 bbbb "
      SystemUserName = Environ("UserName")
      UserAppData = Environ("APPDATA") 'C:\Documents and Settings\user\Application Data
      EnvironVarsAR(EnvironVarsNdx) = "AppData" + "=" + UserAppData
      EnvironVarsNdx += 1
      If UserAppData <> "" Then If Right(UserAppData, 1) <> BackSlash Then UserAppData &= BackSlash 'C:\Documents and Settings\user\Application Data\ 

      'vista 7 "Program files (x86)"
      EnvVar = Environ("ProgramFiles(x86)") 'copuld be C/Program Files (X86) or C/Program files, whichever has UT
      EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles(x86)" + "=" + EnvVar
      EnvironVarsNdx += 1
      ' From here ProgramFiles is the x86 folder when that variable exists. LorveTorProgramFiles
      ' and LorveTorProductProgramFiles were already built from the plain value above. The trailing
      ' backslash is restored further down.
      If EnvVar <> "" Then ProgramFiles = EnvVar

      EnvVarPath = Environ("LOCALAPPDATA") 'C:\Documents and Settings\user\Local Settings\Application Data
      EnvironVarsAR(EnvironVarsNdx) = "LOCALAPPDATA" + "=" + EnvVarPath
      EnvironVarsNdx += 1

      EnvVarPath = UserAppData

      ' Any value shorter than five characters counts as unset and falls back to AllUsersProfile.
      If Len(EnvVarPath) < 5 Then EnvVarPath = AllUsersProfile

      WhereAT = "DE 1111 ccccd "

      If AllUsersProfile <> "" Then
        SafePath = AllUsersProfile
      Else
        ' Only reached when ALLUSERSPROFILE is empty. The first two segments of APPDATA give the
        ' profile root, e.g. C:\Documents and Settings\name\Application Data gives C:\Documents
        ' and Settings\. All Users under it is kept if present, else Public if the root exists,
        ' else Default. An empty APPDATA splits to one element, sarCnt is 0, and SafePath keeps
        ' its previous value.
        sAR = Split(UserAppData, "\")
        sarCnt = UBound(sAR)
        WhereAT = "DE 1111 cccc "
        If sarCnt > 0 Then 'we can be more precise 
          EnvVarPath = sAR(0) & "\" & sAR(1) & "\"
          SafePath = sAR(0) & "\" & sAR(1) & "\" & "All Users" & BackSlash
          If My.Computer.FileSystem.DirectoryExists(SafePath) Then
          ElseIf My.Computer.FileSystem.DirectoryExists(EnvVarPath) Then
            SafePath = sAR(0) & "\" & sAR(1) & "\" & "Public" & BackSlash
            If My.Computer.FileSystem.DirectoryExists(SafePath) Then
            Else
              ' When PUBLIC is also unset, this empty SafePath flows into PublicPath below, making
              ' the public folders relative paths.
              SafePath = "" 'whoa then
            End If
          Else
            EnvVarPath = sAR(0) & "\" & sAR(1) & "\" & "Default" & BackSlash
            If My.Computer.FileSystem.FileExists(EnvVarPath) Then SafePath = EnvVarPath
          End If
        End If
      End If

      If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles &= BackSlash  'C:\ProgramFiles \

      WhereAT = "DE 2222 "


      PublicPath = Environ("Public") 'C:\Users\Public
      EnvironVarsAR(EnvironVarsNdx) = "Public" + "=" + PublicPath
      EnvironVarsNdx += 1
      If PublicPath <> "" Then
        If Right(PublicPath, 1) <> BackSlash Then PublicPath &= BackSlash
      Else
        PublicPath = SafePath 'we need a safepath in case not defined
      End If
      If OsIsVista Then
        LorveTorPublicPath = PublicPath & "Documents\LorveTor\" 'Vista C:\Users\Public\Documents\LorveTor\
        ' A No answer of a Yes/No message box ends the process. End stops it at once without
        ' running any further code.
        If retB = MsgBoxResult.No Then
          End 'stops error box
        End If
        LorveTorPublicDocumentsPath = LorveTorPublicPath
      Else
        'WinXP not likely to support QbXML
        LorveTorPublicPath = PublicPath & "Application Data\LorveTor\"
        LorveTorPublicDocumentsPath = LorveTorPublicPath
      End If


      ' Normally the exe folder. Under testing it is rebuilt from ProgramFiles, which by now may
      ' be the x86 folder, and only then is AppPath set.
      AaaTeXEXEPath = SlashAdd(My.Application.Info.DirectoryPath)
      If MyTesting OrElse MyComputer Then
        AaaTeXEXEPath = ProgramFiles & "LorveTor" & BackSlash & "IIFImporter" & BackSlash
        AppPath = AaaTeXEXEPath
      End If

      WhereAT = "DE 33333 "

      EnvVar = LorveTorProgramFiles
      ' XP layout uses All Users\Documents\. Vista and later use Public\Documents\, giving e.g.
      ' C:\Users\Public\Documents\LorveTor\IIFImporter\ for ProductSharedPath.
      SharedPath = AllUsersProfile & "Documents" & BackSlash
      If OsIsVista Then
        SharedPath = PublicPath & "Documents" & BackSlash 'Vista C:\Users\Public\Documents\
      End If
      LorveTorSharedPath = SharedPath & "LorveTor" & BackSlash
      ProductSharedPath = LorveTorSharedPath & "IIFImporter" & BackSlash 'LorveTor has near the same public files and ignore shared
      AppDataPath = LorveTorPublicPath & "IIFImporter" & BackSlash
      ProdPath = ProductSharedPath

      WhereAT = "DE 33333 dddd"

      'probably have same PRODPATH as Inf/Ini files
      LorveTorWorkingPath = LorveTorSharedPath 'IPP only one folder
      ProdPath = ProductSharedPath 'IPP only one folder
      MapPath = ProdPath
      SQLPath = ProdPath
      CMDPath = ProdPath
      XMLPath = ProdPath
      DataPath = ProdPath
      CTLPath = ProdPath & "CTL" & BackSlash

      LorveTorProdExePath = LorveTorProductProgramFiles
      LorveTorProdPath = LorveTorSharedPath & "IIFImporter" & BackSlash
      UserDocumentsPath = UserProfilePath & "\My Documents\" 'if win7 its Users instead of Documents and Settings
      UserLorveTorPath = UserProfilePath & "My Documents\LorveTor\"
      UserProdPath = UserLorveTorPath & "IIFImporter" & BackSlash

      WhereAT = "DE 33333 2222"

      UserLorveTorAppData = UserAppData & "LorveTor" & BackSlash
      UserLorveTorProdPath = UserLorveTorAppData & "IIFImporter" & BackSlash

      EnvVarPath = LorveTorProdExePath & My.Application.Info.AssemblyName & ".exe.config"

      ' ReadAllText throws when the .exe.config beside the exe is missing. The outer Catch then
      ' returns False, and the CPU, board and disk identifiers below are never collected.
      TagMiddleData = File.ReadAllText(EnvVarPath)

      WhereAT = "DE before config "
      If TagMiddleData <> "" Then
        ' With the default < end delimiter, this returns the text after <requestLog up to the next
        ' <, i.e. the element's attributes.
        EnvVarPath = GetTagData(TagMiddleData, "<requestLog")
        WhereAT = "DE config 111 " & EnvVarPath
        If EnvVarPath <> "" Then
          EnvVar = "requestResponseLoggingDirectory="""
          ' IndexOf counts from 0 and Mid from 1. For the text k="C:\L" and the key k=" (three
          ' characters), IndexOf gives 0, so i becomes 4, the 1-based position of C. The closing
          ' quote is at 0-based 7, so Mid(text, 4, 4) returns C:\L. Positions are held in Short,
          ' so a match past character 32767 overflows and ends in the outer Catch.
          i = CShort(EnvVarPath.IndexOf(EnvVar))
          If i > -1 Then
            i += Len(EnvVar) + 1
            Dim j As Short
            j = CShort(EnvVarPath.IndexOf("""", i))
            WhereAT = "DE config 222 " & EnvVarPath & " i=" & i & "/" & j
            If j > -1 Then
              S1 = Trim(Mid(EnvVarPath, i, (j - i) + 1))
              WhereAT = "DE config 3333 " & EnvVarPath & " i=" & i & "/" & j & " S1=" & S1
              If S1 <> "" Then
                If My.Computer.FileSystem.DirectoryExists(S1) Then
                  IPPLogPath = S1
                Else
                  WhereAT = "DE config 4444  MkDir " & EnvVarPath & " i=" & i & "/" & j & " S1=" & S1
                  Try
                    MkDir(S1)
                  Catch ex As Exception
                    If MyTesting Then Stop
                    Ern = Err.Number : Erd = Err.Description
                    pOutReason = "Do environ MkDir Err " & S1 & " " & Ern & " " & ex.Message
                    Right(ex.StackTrace, 10)
                    If MyTesting Then Stop
                    If ex.InnerException Is Nothing = False Then
                      pOutReason &= " " & ex.InnerException.Message
                    End If
                    fnDebug(pOutReason, 5, False, True, True, False, "")
                  End Try
                  If Ern = 0 Then
                    IPPLogPath = S1
                  Else
                    Msg = "Error trying to create IPP log folder " & vbCrLf & S1 & " " & Erd & vbCrLf & S1
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                  End If
                End If
              End If
            End If
          End If
        End If

      End If

      WhereAT = "DE config 5555  "

      ' Shrinks the 201-slot array to EnvironVarsNdx + 1 slots, so the last slot is always empty.
      ReDim Preserve EnvironVarsAR(EnvironVarsNdx)

      SystemCPUID = GetCpuId()
      WhereAT = "DE config SystemCPUID=" & SystemCPUID

      SystemMBID = GetSystemSerialNumber()
      WhereAT = "DE config GetSystemSerialNumber=" & SystemMBID
      ' Get the HDD list

      sAR = Split(ProgramFiles, ":")
      SystemDiskIDPF = GetDiskSerialNo(sAR(0))
      WhereAT = "DE config SystemDiskIDPF=" & SystemDiskIDPF

      ' Uses the default ProdPath. OSServerChecks repeats this after its overrides, so the
      ' working-folder disk id follows the final path.
      sAR = Split(ProdPath, ":")
      SystemDiskIDWF = GetDiskSerialNo(sAR(0))
      WhereAT = "DE config SystemDiskIDWF=" & SystemDiskIDWF

      DoEnviron = True

    Catch ex As Exception
      pOutReason = "Do environ Err=" & Err.Number & " " & ex.Message
      If ex.InnerException Is Nothing = False Then pOutReason &= " " & ex.InnerException.Message
      If MyTesting Then Stop

      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
               "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Try

    WhereAT = "Do Environ Exit " & DoEnviron & " " & pOutReason & " Language=" & osLanguage
  End Function

  ''' <summary>
  ''' Joins every processor's ProcessorId with ", ". Substring(2) drops the leading separator, so
  ''' two sockets give "A, B". On failure it logs and returns Nothing.
  ''' </summary>
  Private Function GetCpuId() As String 'PROCESSOR ID STRING
    Dim omos As Object
    Dim objIWbemObjectSet As Object
    Dim strComputer As String
    Dim cpus As String
    Try
      strComputer = "."
      omos = GetObject(
         "winmgmts:{impersonationLevel=impersonate}!\\" &
      strComputer & "\root\cimv2")
      objIWbemObjectSet = omos.ExecQuery(
         "Select * from Win32_Processor")
      cpus = ""
      For Each objItem In objIWbemObjectSet
        cpus = cpus & ", " & objItem.ProcessorId
      Next
      If cpus.Length > 0 Then cpus = cpus.Substring(2)
      Return cpus
    Catch ex As Exception
      fnDebug("Get CPU ID Err=" & ex.Message, 5, False, True, True, False, "")
    End Try

  End Function

  ' Get system motherboard serial number 
  Private Function GetSystemSerialNumber() As String
    Try
      Dim objSWbemServices = GetObject("WinMgmts:")
      Dim strSerialNumber As String = ""
      Dim colSWbemObjectSet = objSWbemServices. _
                      InstancesOf("Win32_BaseBoard")
      Dim objSWbemObject As Object

      For Each objSWbemObject In colSWbemObjectSet
        strSerialNumber &= ", " & objSWbemObject.SerialNumber
      Next

      If strSerialNumber.Length > 0 Then strSerialNumber = strSerialNumber.Substring(2)
      Return strSerialNumber
    Catch ex As Exception
      fnDebug("Get System Serial Number Err=" & ex.Message, 5, False, True, True, False, "")
    End Try
  End Function

  Public Function GetDiskClass(Optional ByVal pDrive As String = "C") As String
    Dim DiskCollection As New Collection
    Dim Disk As Object
    Try
      Dim S1 As System.Management.ManagementObject
      Dim Search As New System.Management.ManagementObjectSearcher(
      "SELECT * FROM Win32_DiskDrive")
      For Each S1 In Search.Get
        Disk.Model = S1("Model").ToString
        Disk.Type = S1("InterfaceType").ToString
        DiskCollection.Add(Disk)
      Next
    Catch ex As Exception
      Dim ErrMessIn As String
      If ex.InnerException IsNot Nothing Then ErrMessIn = ex.InnerException.Message
      fnDebug("Get Disk Class Err=" & ex.Message & " " & ErrMessIn, 5, False, True, True, False, "")
    End Try


  End Function

  ''' <summary>
  ''' pDrive is a drive letter without the colon, e.g. C, queried as
  ''' win32_logicaldisk.deviceid="C:". Any failure returns "".
  ''' </summary>
  Public Function GetDiskSerialNo(Optional ByVal pDrive As String = "C") As String
    Dim PropCnt As Integer = 0
    Dim DNo As String = ""
    Dim s1 As String = ""
    On Error GoTo L1
    If pDrive = "" Then Return DNo
    Dim disk As New System.Management.ManagementObject(
    String.Concat("win32_logicaldisk.deviceid=""", pDrive, ":"""))
    disk.Get()
    PropCnt += 1

    DNo = disk("VolumeSerialNumber").ToString
    PropCnt += 1

    Return DNo
L1:
    Ern = Err.Number : Erd = Err.Description
    Msg = "Get Disk Serial No err=" & Ern & " " & Erd
    ' Under testing, Stop breaks into the debugger and Resume retries the failing line.
    If MyTesting Then Stop : Resume
    Return ""
  End Function

  Public Function EnvironWrites() As Boolean
    Dim i As Short
    Dim TStr As String
    fnDebug("Environ Writes Start", 5, False, True, False, False, "")
    fnDebug("Environ: ComputerName=" & ComputerName, 5, True, False, False, False, "")
    fnDebug("Environ: RootDrive=" & RootDrive, 5, True, False, False, False, "")
    fnDebug("Environ: UserName=" & SystemUserName, 5, True, False, False, False, "")
    fnDebug("Environ: UserProfilePath=" & UserProfilePath, 5, True, False, False, False, "")
    fnDebug("Environ: UserProfilePath=" & UserProfilePath, 5, True, False, False, False, "")
    fnDebug("Environ: CommonProgramFiles=" & CommonProgramFiles, 5, True, False, False, False, "")
    fnDebug("Environ: ProgramFiles=" & ProgramFiles, 5, True, False, False, False, "")

    fnDebug("Environ: LorveTorProductProgramFiles=" & LorveTorProductProgramFiles, 5, True, False, False, False, "")
    fnDebug("Environ: LorveTorProductProgramData=" & LorveTorProductProgramData, 5, True, False, False, False, "")

    fnDebug("Environ: UserAppData=" & UserAppData, 5, True, False, False, False, "")
    fnDebug("Environ: SafePath=" & SafePath, 5, True, False, False, False, "")
    fnDebug("Environ: PublicPath=" & PublicPath, 5, True, False, False, False, "")
    fnDebug("Environ: LorveTorPublicPath=" & LorveTorPublicPath, 5, True, False, False, False, "")
    fnDebug("Environ: LorveTorPublicDocumentsPath=" & LorveTorPublicDocumentsPath, 5, True, False, False, False, "")

    fnDebug("Environ: ProductSharedPath=" & ProductSharedPath, 5, True, False, False, False, "")

    fnDebug("Environ: LorveTorProdExePath=" & LorveTorProdExePath, 5, True, False, False, False, "")
    fnDebug("Environ: LorveTorProdPath=" & LorveTorProdPath, 5, True, False, False, False, "")
    fnDebug("Environ: UserLorveTorPath=" & UserLorveTorPath, 5, True, False, False, False, "")
    fnDebug("Environ: UserProdPath=" & UserProdPath, 5, True, False, False, False, "")
    fnDebug("Environ: UserLorveTorProdPath=" & UserLorveTorProdPath, 5, True, False, False, False, "")

    fnDebug("Environ: RegistryDateFormat=" & RegistryDateFormat, 5, True, False, False, False, "")

    ' Hours and Minutes are written unpadded and each keeps its sign, so UTC-05:00 logs as -5:0
    ' and UTC-03:30 as -3:-30.
    SysTimeZoneOffset = System.DateTimeOffset.Now.Offset.Hours & ":" & System.DateTimeOffset.Now.Offset.Minutes
    fnDebug("Environ: Time Zone=" & System.TimeZoneInfo.Local.Id & " DST=" & System.TimeZoneInfo.Local.IsDaylightSavingTime(Now) & " GMT Offset=" & SysTimeZoneOffset, 5, True, False, False, False, "")

    fnDebug("Environ: Sets", 5, True, False, False, False, "")
    fnDebug("Environ: RegisteredOwner=" & RegisteredOwner, 5, True, False, False, False, "")
    fnDebug("Environ: RegisteredOrg=" & RegisteredOrg, 5, True, False, False, False, "")

    fnDebug("DotNetVersion=" & DotNetFrameWorkVer, 5, True, False, False, False, "")

    fnDebug("OSProductName=" & osProductName, 5, True, False, False, False, "")
    fnDebug("OSCurrentVersion=" & OSCurrentVersion, 5, True, False, False, False, "")

    fnDebug("CPU=" & SystemCPUID & " System=" & SystemMBID & " PFID=" & SystemDiskIDPF & " WFID=" & SystemDiskIDWF, 5, True, False, False, False, "")

    On Error Resume Next
    ' Environ(n) returns the nth Name=value pair. Positions past the last variable return "" and
    ' are skipped; only an error ends the loop early.
    For i = 1 To 255
      TStr = Environ(i)
      Ern = Err.Number : Erd = Err.Description
      If Ern Then Exit For
      If TStr <> "" Then
        fnDebug(TStr, 5, True, False, False, False, "")
      End If
    Next
    fnDebug("Environ: Writes End", 5, False, False, True, False, "")

    Return True
  End Function

  ''' <summary>
  ''' Applies overrides from IIFImporter.SYS, one Key=value per line, looked for beside the exe and
  ''' then in ProdPath. Returns True unless an exception reaches the Catch.
  ''' </summary>
  Public Function OSServerChecks(Optional ByRef pOutReason As String = "") As Boolean
    Const cSubName = "OSServerChecks"
    Dim i As Integer
    Dim KXX As Scripting.TextStream
    Dim SysFile As String = ""
    Dim SysBatFile As String = ""
    Dim SysFile2 As String = ""
    Dim SysBatFile2 As String = ""
    Dim IsVistaQBRun As Boolean

    Dim AppMsg As String
    Dim SystemParmsNdx As Short

    Try
      WhereAT = "OSSC, Enter "

      If osProductName = "" Then osProductName = RegistryStuff.regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
      SysFile = "IIFImporter.SYS"
      SysFile2 = "IIFImporterSYS.txt"

      SysBatFile = LorveTorProdExePath & SysFile
      SysBatFile2 = LorveTorProdExePath & SysFile2

      ' A pending IIFImporterSYS.txt replaces the .SYS: the old file is deleted and the new one
      ' renamed. Either failure shows the steps to do it by hand and calls CloseEnd.
      If My.Computer.FileSystem.FileExists(SysBatFile2) Then
        If My.Computer.FileSystem.FileExists(SysBatFile) Then
          Try
            Kill(SysBatFile)
          Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            MsgBox("Unable to delete previous sys file " & vbCrLf & SysBatFile & vbCrLf & vbCrLf & "Please do it manually and rename then restart" & vbCrLf & SysFile2 & vbCrLf & "to" & vbCrLf & SysFile & vbCrLf & vbCrLf & Ern & " " & Erd.Replace("path", "path" & vbCrLf))
            CloseEnd("")
          End Try
        End If
        Try
          ' RenameFile takes the new name only, not a path, so SysFile must stay a bare file name
          ' here.
          My.Computer.FileSystem.RenameFile(SysBatFile2, SysFile)
        Catch ex As Exception
          Ern = Err.Number : Erd = ex.Message
          MsgBox("Unable to rename new sys file" & " " & SysBatFile2 & vbCrLf & "to" & SysBatFile2 & vbCrLf & "Please do it manually and rename then restart" & vbCrLf & Ern & " " & Erd)
          CloseEnd("")
        End Try
      End If

      If My.Computer.FileSystem.FileExists(SysBatFile) Then
        KXX = SysFileObj.GetFile(SysBatFile).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
        Try
          SysFile = KXX.ReadAll
        Finally
          KXX.Close()
        End Try
      Else
        SysBatFile = ProdPath & "IIFImporter.SYS"
        If My.Computer.FileSystem.FileExists(SysBatFile) Then
          KXX = SysFileObj.GetFile(SysBatFile).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
          Try
            SysFile = KXX.ReadAll
          Finally
            KXX.Close()
          End Try
        End If
      End If

      ' KXX is set only when a .SYS file was read, so parsing happens only then.
      If KXX IsNot Nothing Then
        KXX = Nothing
        WhereAT = "OSSC, Not ts Nothing "
        'find the sys file in the *.sys file and create a string for LorveTorSys(#) = "server-path to chg file" one for each of the three# corresponds to the branch # in *.sys
        SysFile = Replace(Replace(Replace(SysFile, "%username%", SystemUserName), "%USERNAME%", SystemUserName), "%UserName%", SystemUserName)
        SysFile = Replace(SysFile, "%appdata%", UserLorveTorProdPath)
        ' Lines must end in CR LF. A file with bare LF endings is read as one line.
        SystemParmsAR = Split(SysFile, vbCrLf)
        SysFile = Replace(Replace(Replace(SysFile, vbCrLf, ""), vbCr, ""), vbLf, "")

        ' Captured before any line changes ProdPath, so DF=[WF] uses the default working folder.
        AppMsg = ProdPath

        For SystemParmsNdx = 0 To UBound(SystemParmsAR)
          WhereAT = "OSSC, SysPtr=" & SystemParmsNdx
          If SystemParmsAR(SystemParmsNdx) <> "" Then
            SysFile = SystemParmsAR(SystemParmsNdx)
            ' Only the first two parts are used, so a value holding = is cut: WF=C:\a=b sets
            ' ProdPath to C:\a\. Keys are matched case-insensitively and values are not trimmed.
            sAR = Split(SysFile, "=")
            sarCnt = UBound(sAR)
            WhereAT = "OSSC, SysPtr=" & SystemParmsNdx & " Sar cnt=" & sarCnt & " " & SysFile
            If sarCnt > 0 Then
              If UCase(sAR(0)) = "WF" Then 'WF both or either or none~\test\
                If UCase(sAR(1)) = "[USER]" Then
                  SystemIsServerBol = True
                Else
                  ProdPath = SlashAdd(sAR(1))
                  WFParmThere = True
                  If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                    i = 1
                  End If
                End If
              ElseIf UCase(sAR(0)) = "WF4AP" Then 'allows the customer to run several companies sharing the same 
                'WF4AP=x:\This holds the {} = coid & | inifilename {} for specific information not available in a UDL or to have a common yet overriding path location
                'anywhere they get {}=path replace the {...} with {x} and return x
              ElseIf UCase(sAR(0)) = "WFBASE" Then 'WF both or either or none~\test\
                If UCase(sAR(1)) = "[USER]" Then
                  SystemIsServerBol = True
                Else
                  If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                    fnDebug("New Working exists=" & sAR(1), 5, False, True, True, False, "")
                  Else
                    fnDebug("New Working folder does Not exist=" & sAR(1), 5, False, True, True, False, "")
                    'runs the same as no parms if none exist && all folders like data are under the one under homeused in server set up
                  End If
                  ' WFBASE=D:\Data gives UserLorveTorPath D:\Data\LorveTor\ and ProdPath
                  ' D:\Data\LorveTor\IIFImporter\. The folder need not exist; only the log line
                  ' differs.
                  UserLorveTorPath = SlashAdd(sAR(1)) & "LorveTor\"
                  'user can have more than one product like IPP or trial run set up next to this one
                  'this is the root folder of that one QBO11.0(current version) not just plain QBO
                  LorveTorFolder = UserLorveTorPath
                  LorveTorSharedPath = LorveTorFolder
                  ProductSharedPath = LorveTorFolder & "IIFImporter" & BackSlash 'LorveTor has near the same public files and ignore shared
                  LorveTorProdPath = UserLorveTorPath 'this is where IIF's come from
                  ProdPath = LorveTorFolder & "IIFImporter" & BackSlash
                  WFBaseParmThere = True
                End If
              ElseIf UCase(sAR(0)) = "SERVER" Then
                SystemIsServerBol = True
                ' Cleared so the server-mode block fills in the default per-user paths. A SERVER
                ' line after WF therefore discards the WF path.
                ProdPath = ""
                DebugPath = ""
              ElseIf UCase(sAR(0)) = "NOSERVER" Then
                ' NOSERVER returns True at once. Lines after it are skipped, and so are the
                ' server-mode block and the identifier refresh below, while lines before it stay
                ' applied.
                GoTo L0
              ElseIf UCase(sAR(0)) = "DF" Then 'DF is debug file
                If UCase(sAR(1)) = "[WF]" Then
                  If My.Computer.FileSystem.DirectoryExists(AppMsg) Then
                    DebugPath = AppMsg
                  Else
                    MsgBox("New Debug folder does Not exist=" & sAR(1) & " " & AppMsg)
                  End If
                ElseIf My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                  DebugPath = SlashAdd(sAR(1))
                Else
                  MsgBox("New Debug folder does Not exist=" & sAR(1))
                End If
              Else
                i = 1
              End If
            Else
              If UCase(sAR(0)) = "SERVER" Then
                SystemIsServerBol = True
              ElseIf UCase(sAR(0)) = "NOSERVER" Then
                GoTo L0
              End If
            End If
          End If
        Next SystemParmsNdx

      End If

      WhereAT = "OSSC, Next Step "
      If SystemIsServerBol = False Then SystemIsServerBol = InStr(UCase(osProductName), "SERVER") > 0
      If SystemIsServerBol Then
        'IF THIS IS 2008, 2012, 2016 Server, we could be most anywhere for WF
        If My.Computer.FileSystem.DirectoryExists(UserProdPath) = False Then i = 1
        ' With neither WF nor WFBASE, server mode moves everything under the user's My
        ' Documents\LorveTor tree and logs to the working folder.
        If WFParmThere = False AndAlso WFBaseParmThere = False Then
          UserLorveTorPath = SlashAdd(UserLorveTorPath)
          LorveTorFolder = UserLorveTorPath
          LorveTorSharedPath = UserLorveTorPath
          ProductSharedPath = LorveTorSharedPath & "IIFImporter" & BackSlash
          ProdPath = SlashAdd(UserProdPath)
          DebugPath = ProdPath
        ElseIf WFParmThere AndAlso WFBaseParmThere = False Then
          UserLorveTorPath = SlashAdd(UserLorveTorPath)
          LorveTorFolder = UserLorveTorPath
          LorveTorSharedPath = UserLorveTorPath
          ProductSharedPath = LorveTorSharedPath & "IIFImporter" & BackSlash
          If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
          If DebugPath = "" Then DebugPath = ProdPath
        ElseIf WFBaseParmThere AndAlso WFParmThere = False Then
          UserLorveTorPath = SlashAdd(UserLorveTorPath)
          LorveTorFolder = UserLorveTorPath
          LorveTorSharedPath = UserLorveTorPath
          ProductSharedPath = LorveTorSharedPath & "IIFImporter" & BackSlash
          If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
          If DebugPath = "" Then DebugPath = ProdPath
        Else
          ' Both WF and WFBASE were given. Declining ends the process.
          retB = MsgBox("OSC, invalid WF. Continue?", MsgBoxStyle.YesNo)
          If retB <> MsgBoxResult.Yes Then End
        End If

        LorveTorProdPath = ProdPath
        If IsVistaQBRun Then
          AntiPirFilePath = ProdPath
        End If
        UserQBODatPath = ProdPath
      End If

      'this is very important to get working
      SystemMBID = GetSystemSerialNumber()
      WhereAT = "OSS config GetSystemSerialNumber=" & SystemMBID
      sAR = Split(ProgramFiles, ":")
      SystemDiskIDPF = GetDiskSerialNo(sAR(0))
      WhereAT = "OSS config SystemDiskIDPF=" & SystemDiskIDPF
      sAR = Split(ProdPath, ":")
      SystemDiskIDWF = GetDiskSerialNo(sAR(0))

      WhereAT = "OSSC, end "
L0:
      WhereAT = "OSSC, exit True "
      Return True
    Catch ex As Exception
      Ern = Err.Number : Erd = ex.Message
      pOutReason = "OS Server Checks Err=" & Err.Number & " " & ex.Message
      If ex.InnerException Is Nothing = False Then pOutReason &= " " & ex.InnerException.Message
      Right(ex.StackTrace, 10)
      If MyTesting Then Stop

      DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Try
  End Function

  ''' <summary>
  ''' Case is folded with UCase before comparing. An empty pS always returns False, while an empty
  ''' pFnd matches any non-empty pS.
  ''' </summary>
  Public Function StartsWith(ByVal pS As String, ByVal pFnd As String, Optional pIgnoreCase As Boolean = True) As Boolean
    If pIgnoreCase = True Then
      pFnd = UCase(pFnd)
      pS = UCase(pS)
    End If
    If pS = "" Then Exit Function
    Return pS.StartsWith(pFnd)
  End Function

  Public Function EndsWith(ByVal pS As String, ByVal pFnd As String, Optional pIgnoreCase As Boolean = True) As Boolean
    If pIgnoreCase = True Then
      pFnd = UCase(pFnd)
      pS = UCase(pS)
    End If
    If pS = "" Then Exit Function
    Return pS.EndsWith(pFnd)
  End Function

  ''' <summary>
  ''' Returns the text from just after the first pFnd at or after 1-based pStartLng, up to the next
  ''' pEndDlm. Returns "" when pFnd or both delimiters are missing. For &lt;a&gt;text&lt;/a&gt; and
  ''' pFnd &lt;a&gt; it returns text, with pOutTagPtrLng 4, pOutEndPtrLng 8 and pOutEndTagPtrLng 9.
  ''' </summary>
  Public Function GetTagData(ByVal pS As String,
               pFnd As String,
               Optional ByVal pStartLng As Integer = 1,
               Optional ByVal pEndDlm As String = "<",
               Optional ByVal pEndTagDLM As String = ">",
               Optional ByRef pOutTagPtrLng As Integer = 0,
               Optional ByRef pOutEndPtrLng As Integer = 0,
               Optional ByRef pOutEndTagPtrLng As Integer = 0,
               Optional pFndAttribNotUsed As String = "",
                                        Optional pOrderIDAttrKW As String = "",
                                        Optional pSkipAttrbs As Boolean = False,
                                        Optional pDQ As String = """",
                                        Optional ByRef pOutFndPtr As Integer = 0) As String
    'AUG 2019 NEEDS TO SHOW ONLY ONE ATTRIBUTE approved if no more needed or an attrib of a more specific target
    'This skips a specific attribute to the end of that attrib TAG= 'I ditched attrib code as most al,down,up
    'This only functions on ONE  attribute for input or output right now.
    'was used TO FIND the Section of a transfer files data between the tags so we can send it to the token evaluation in oneiifline() function

    Dim T, T1, T2, T3 As Integer
    Dim TagMiddleData As String = ""
    Dim EndDLM As String = ""
    Dim EndTagDLM As String = pEndTagDLM

    'startpoint
    T = InStr(pStartLng, pS, pFnd)
    If T > 0 Then 'means pFnd was found
      '------------------------------------------------------------ 1
      pOutFndPtr = T
      T = T + Len(pFnd)

      If Right(pS, Len(EndTagDLM)) <> EndTagDLM Then
        T1 = InStr(T, pS, EndTagDLM) 'find the end of this Node
      End If

      EndDLM = pEndDlm
      If pSkipAttrbs = True Then 'skip to end of tag when true
        T = InStr(T, pS, ">") + 1 'skip OVER the '<'
      End If

      ' With pOrderIDAttrKW set, the result is that attribute's quoted value. For <Order ID="42">
      ' and keyword ID, T moves to 12 and the closing quote at 14 gives 42.
      If pOrderIDAttrKW <> "" Then
        'we need to set the new Fnd to end of this attrib which in general must be reasonable 100 chars or so  TAG= 
        T2 = InStr(T, pS, ">")
        T3 = 1
        T = T - 1 'find TAG=' reasonably would't want an attrib w/o a letter started 
        T3 = InStr(T, pS, " " & pOrderIDAttrKW & "=" & pDQ)
        Dim Z As Integer = T3 - 1
        If T3 > 0 Then
          Dim T4 As Integer
          T4 = InStr(T3, pS, pDQ) + 1
          EndTagDLM = pDQ
          T = T4
        Else
          T = T
        End If
        EndDLM = pDQ 'can't start with beginquote must start with text
      End If

      T1 = InStr(T, pS, pEndTagDLM)

      T2 = InStr(T, pS, EndDLM)

      ' If no end delimiter follows, the end-of-tag position is used instead.
      If T2 = 0 Then T2 = T1 'only for GetAttribs

      If T2 > 0 Then 'found something
        'endpoint
        TagMiddleData = Mid(pS, T, T2 - T)
        pOutTagPtrLng = T
        pOutEndPtrLng = T2
        'returns where the end is including the exact slash format by QB's (or not if not since its the way it was input)
        pOutEndTagPtrLng = T2 + Len(EndTagDLM)
      End If
    End If
    Return TagMiddleData
  End Function

  ''' <summary>
  ''' Runs ScriptErrs on a background thread so it cannot keep the process alive at exit. Returns
  ''' False without starting it when the option to skip script auto-answers is checked.
  ''' </summary>
  Public Function ScriptErrsLaunch() As Boolean
    If FormSettingsBase.chkDontUseScriptAutoAns.Checked = False Then
      ScriptsThrd = New Thread(AddressOf ScriptErrs)
      ScriptsThrd.IsBackground = True
      ScriptsThrd.Start()
      Return True
    End If

  End Function

  ''' <summary>
  ''' Writes the FEATURE_BROWSER_EMULATION DWORD named after the exe under HKLM, which needs
  ''' administrator rights. Does nothing unless the old web-control option is checked.
  ''' </summary>
  Public Sub SetIE8KeyforWebBrowserControl(Optional ByVal appName As String = "", Optional ByVal pMSIEVer As String = "11000", Optional ByRef pOutReason As String = "")

    pOutReason = ""
    fnDebug("Set IE Key for Web Browser Control Entered App=" & appName & " Ver=" & pMSIEVer, 5, False, True, True, False, "")

    If FormSettingsBase.chkUseOldWebControlMethod.Checked = False Then
      pOutReason = "Not checked"
      GoTo L0
    End If

    If appName = "" Then
      appName = Diagnostics.Process.GetCurrentProcess.ProcessName + ".exe"
      fnDebug("Set IE Key for Web Browser Control New Name=" & appName & " Ver=" & pMSIEVer, 5, False, True, True, False, "")
    End If

    'check IE version
    Dim value As String = ""
    Dim regKey As Microsoft.Win32.RegistryKey = Nothing

    Try
      ' On 64-bit Windows the entry goes under Wow6432Node, the view that 32-bit processes read.
      If System.Environment.Is64BitOperatingSystem Then

        fnDebug("Set IE Key for Web Browser Control 64 bit ", 5, False, True, True, False, "")
        V = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", appName, "")
        If V IsNot Nothing Then value = V.ToString()
        fnDebug("Set IE Key for Web Browser key=" & value, 5, False, True, True, False, "")
        ' Values are compared as text, so pMSIEVer must be given without leading zeros or spaces.
        ' 011000 would never match the stored 11000 and would be rewritten on every run. The early
        ' Exit Sub paths skip the exit log at L0, but Finally still runs.
        If value = pMSIEVer Then fnDebug("Set IE Key for Web Browser Control Application key already set (1) to " & value, 5, False, True, True, False, "") : Exit Sub
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION", True) 'was writable=True parameters

      Else
        fnDebug("Set IE Key for Web Browser Control 32 bit ", 5, False, True, True, False, "")
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True) 'was writable=True parameters

      End If
      If regKey Is Nothing Then fnDebug("Set IE Key for Web Browser Control Application Settings Failed - Address Not found", 5, False, True, True, False, "") : Exit Sub

      fnDebug("Set IE Key for Web Browser Control Key Openned " & regKey.ToString, 5, False, True, True, False, "")

      value = Convert.ToString(regKey.GetValue(appName))

      If value = pMSIEVer Then fnDebug("Set IE Key for Web Browser Control Application key already set ", 5, False, True, True, False, "") : regKey.Close() : Exit Sub

      fnDebug("Set IE Key for Web Browser Control Continue to change/add key ", 5, False, True, True, False, "")

      If String.IsNullOrEmpty(value) Then
        fnDebug("Set IE Key for Web Browser Control Application key being set ", 5, False, True, True, False, "")
        regKey.SetValue(appName, CInt(Val(pMSIEVer)), Microsoft.Win32.RegistryValueKind.DWord)
      ElseIf value <> pMSIEVer Then 'previously (don't delete)
        fnDebug("Set IE Key for Web Browser Control Application key being set since not the same " & value & "<>" & pMSIEVer, 5, False, True, True, False, "")
        regKey.SetValue(appName, CInt(Val(pMSIEVer)), Microsoft.Win32.RegistryValueKind.DWord)
      End If

      ' value is read again after SetValue. The re-read below is what confirms the
      ' write.
      value = Convert.ToString(regKey.GetValue(appName))
      If value = pMSIEVer Then
        fnDebug("Set IE Key for Web Browser Control Application Settings Applied Successfully", 5, False, True, True, False, "")
      ElseIf value = "" Then
        fnDebug("Set IE Key for Web Browser Control Application Settings Failed, Ref: " & value, 5, False, True, True, False, "")
        MsgBox("QBO Registry Fix Set IE Key for Web Browser Control Application Settings Failed, Ref: " & value)
      Else
        fnDebug("Set IE Key for Web Browser Control Application key being set 2 ", 5, False, True, True, False, "")
        regKey.SetValue(appName, CInt(Val(pMSIEVer)), Microsoft.Win32.RegistryValueKind.DWord)
      End If

      fnDebug("Set IE Key for Web Browser Control Application Continuing as Admin ", 5, False, True, True, False, "")

      value = Convert.ToString(regKey.GetValue(appName))
      If value = pMSIEVer Then
        fnDebug("Set IE Key for Web Browser Control Application Settings Applied Successfully", 5, False, True, True, False, "")
      Else
        fnDebug("Set IE Key for Web Browser Control Application Settings Failed, Ref: " & value, 5, False, True, True, False, "")
        MsgBox("Set IE Key for Web Browser Control Application Settings Failed, Ref: " & value)
      End If

    Catch ex As Exception
      fnDebug("Set IE Key for Web Browser Control Application Settings Failed " & ex.Message, 5, False, True, True, False, "")

      ' Writing under HKLM without elevation throws "Requested registry access is not allowed.",
      ' which this text test picks out.
      If ex.Message.Contains("not allowed") Then

        retB = MsgBox("Set IE Key for Web Browser Control Application Settings Failed  " & ex.Message & vbCrLf & vbCrLf & "There is a workaround for this.  You must download a 'fix' program then login as the Windows Administrator to run it. " & vbCrLf & vbCrLf & "at www.LorveTor.example/downloads/QBORegistryFixAdmin.exe" & vbCrLf & vbCrLf & "Yes to download it", vbYesNo)
        ' The downloaded program still has to be run by an administrator.
        If retB = MsgBoxResult.Yes Then retB = ShellExecute(0, vbNullString, "https://www.LorveTor.example/downloads/QBORegistryFixAdmin.exe", vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL) : MsgBox("You still must run it by logging into Windows as the Administrator")

      End If

    Finally
      If regKey IsNot Nothing Then regKey.Close()
    End Try

L0:
    fnDebug("Set IE8 Key For Web Browser Control Exit " & pOutReason, 5, False, True, True, False, "")
  End Sub
End Module

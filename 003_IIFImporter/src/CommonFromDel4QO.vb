' Prepares the globals for a run: it stamps the run time, resets the counters, sets the tab
' delimiter and input file name, fills the level-name table and the customer and registration
' lookup tables, and sizes the save buffer. The lookup tables are allocated with spare slots,
' filled by advancing one index, and the customer tables are then trimmed with ReDim Preserve. Any
' exception becomes a single reason string that goes back through the ByRef argument and to the
' error logger.
Imports IIFImporter.CommonM

Module CommonFromDel4QO

    Public RemoveAR() As String
    Public rmNdx As Short
    Public ThisItemNdx As Integer
    Public ColsAZMax As Short
    Public InputFFn As String
    Public InputFN As String
    Public hdrFldsUC() As String
    Public TheDlm As String
    Public SignChange As Integer = 1
    Public AaaTeXSSLHost As String = "sslhost.example"

    ''' <summary>
    ''' Returns True only if every step runs without an exception. Otherwise it returns the default
    ''' False, and pOutReason holds the error number, message, inner message and stack trace.
    ''' </summary>
    Public Function HouseKeeperFromTheDeleterQO(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0

        ' Clearing the reason first means a caller that gets True also gets an empty reason.
        pOutReason = ""

        Try

            WhereAT = "House keeper Entry "

            DateTimeStrThisRun = GetDateTimeString() 'call only once at start of run!   !!!!!!!!!!!!!!!!!!!!!!!!!!!!


            ' ReDim without Preserve discards earlier counts, so each call starts every counter at
            ' zero.
            ReDim TheCountsAR(32)   'new for 33

            TheDlm = vbTab
            InputFN = "AaaTeXOILInput.tdt"


            ' Every slot gets the invalid marker first, so a level index not named below still
            ' yields a readable string.
            For i = 0 To UBound(pvLevelsAR)
                pvLevelsAR(i) = "**INVALID**"
            Next

            pvLevelsAR(0) = "Expired Trial"         'good 10-5-16
            pvLevelsAR(1) = "Lite"                  'good 10/5/16
            pvLevelsAR(0) = "*FREE*"                'good 10/5/16
            pvLevelsAR(3) = "Standard"              'good 10/5/16
            pvLevelsAR(5) = "Silver"                'good 10/5/16 same as gold for now
            pvLevelsAR(7) = "Gold"                  'good 10-5-16
            pvLevelsAR(8) = "Platinum"              'not implemented as of 1/2017
            pvLevelsAR(9) = "Diamond"               'not implemented as of 1/2017



            i = 30

            ' The two arrays are parallel: a customer name and its level share an index.
            ReDim MyCustAR(i)
            ReDim MyCustLevelAR(i)

            i = 0           'start with the top 1 to 6th level, we fill in from top down
            MyCustAR(i) = "Demo Deleter" : MyCustLevelAR(i) = pvDiamond : i += 1

            MyCustAR(i) = "Test LorveTor Premier" : MyCustLevelAR(i) = pvGold : i += 1
            MyCustAR(i) = "Test LorveTor Pro" : MyCustLevelAR(i) = pvSilver : i += 1
            MyCustAR(i) = "Test LorveTor Basic" : MyCustLevelAR(i) = pvStandard : i += 1
            MyCustAR(i) = "LorveTor Testing" : MyCustLevelAR(i) = pvGold : i += 1
            MyCustAR(i) = "Testing LorveTor Enteprise " : MyCustLevelAR(i) = pvDiamond : i += 1
            MyCustAR(i) = "Testing LorveTor Premier Plus " : MyCustLevelAR(i) = pvPlatinum : i += 1
            MyCustAR(i) = "Testing LorveTor Premier " : MyCustLevelAR(i) = pvGold : i += 1
            MyCustAR(i) = "Testing LorveTor Pro " : MyCustLevelAR(i) = pvSilver : i += 1
            MyCustAR(i) = "Testing LorveTor Basic " : MyCustLevelAR(i) = pvStandard : i += 1
            MyCustAR(i) = "Testing LorveTor " : MyCustLevelAR(i) = pvGold : i += 1


            ' After the eleven entries i is 11, so each array is trimmed to indexes 0 through 11,
            ' which leaves one empty slot at the end.
            ReDim Preserve MyCustAR(i)
            ReDim Preserve MyCustLevelAR(i)




            i = 20     'room for expansion, these are real

            ' These three arrays are parallel. Unlike the customer tables they are not trimmed, so
            ' the slots after the filled entries stay Nothing up to index 20.
            ReDim MyRegOwnerAR(i)
            ReDim MyRegOrgAR(i)
            ReDim MyRegLevelAR(i)

            i = 0
            MyRegOwnerAR(i) = "Jane D" : MyRegOrgAR(i) = "" : MyRegLevelAR(i) = pvSilver : i += 1


            ' saveAR gets 20 slots past saveNdx, and because there is no Preserve its contents are
            ' cleared.
            ReDim saveAR(saveNdx + 20)

            HouseKeeperFromTheDeleterQO = True
        Catch ex As Exception
            pOutReason = "House Keeper Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If Not ex.StackTrace Is Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If

            ' In testing mode execution halts in the debugger before the error is logged.
            If MyTesting Then
                Stop
            End If

            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

        ' This line runs after both success and failure, because the Catch block does not exit the
        ' function.
        WhereAT = "House keeper return "
    Exit Function

    End Function


End Module

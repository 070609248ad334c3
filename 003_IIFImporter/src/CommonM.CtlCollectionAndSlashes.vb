#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Partial Module CommonM
#Region "Globals"
#End Region

    Public Function GetIndex(pCtl As Object) As Short
        Return GetCTLIndex(pCtl)
    End Function

    Public Function GetCTLIndex(pCTL As Control) As Short
        '****      Returns the index of this control, whether or not it is actually an e.g. Me.cmdWhatever(3) control    ****
        '** renamed to get away from using same name as one of the microsoft variables in managed code (GetIndex) ****
        Dim i As Integer = 0   '2018 (managed code) ControlName will be like; cmdWhatever, same as prior builds, but i might be > 2 as there are various reasons such as "pnl" whatever.
        Dim n As String = ""
        Dim n2 As String = ""
        n = pCTL.Name  '2018
        ' Only names shaped like "_cmdGo_3" carry an index: the text after the second underscore
        ' must be numeric, so "_cmdGo_3" gives 3. A name with no second underscore, or a
        ' non-numeric tail, gives -1.
        If Left(n, 1) = "_" Then
            i = InStr(2, n, "_")
            n2 = Mid(n, i + 1)
            If IsNumeric(n2) Then
                Return Val(n2)
            End If
        End If
        Return -1
    End Function

    Public Function GetARCollNdxFromFormName(pName As String, Optional ByRef pOutReason As String = "") As Short
        Dim i As Short = 0
        Dim oneCtl As Control
        Dim foundAt As Short = 0
        pOutReason = ""
        Try
            WhereAT = "Get AR Coll Ndx from From Name Enter " & pName
            ' The counter advances for every slot that holds a collection, even an empty one, and
            ' skips Nothing slots, so the result is the 1-based position among those slots; 0
            ' means no match.
            For Each oneCtllection As Collection In CtlCollectionAR
                If oneCtllection IsNot Nothing Then
                    i += 1
                    Dim cnt As Int32 = oneCtllection.Count
                    If cnt > 0 Then
                        ' VB Collection items start at 1, and CreateCtlCollection always adds the
                        ' form first, so item 1 names the window.
                        Dim o1 = oneCtllection.Item(1)
                        oneCtl = o1  'first ctl in each collection is alway the form
                        ' The match ignores case.
                        If UCase(pName) = UCase(oneCtl.Name) Then
                            foundAt = i
                            GoTo FoundIt
                        End If
                    End If
                End If
            Next
            WhereAT = "Get AR Coll Ndx from From Name Exit " & pName
        Catch ex As Exception
            pOutReason = "Get AR Coll Ndx From Form Name Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & t & CStr(InCntWorkingOn) & t & TheName & t & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
FoundIt:
        Return foundAt
    End Function

    Public Function CreateCtlCollection(ByVal pCtl As Control, Optional ByVal pFormNdx As Short = -3) As Control    '*** Requires sub CollectionClear()
        '[1] Creates the Form Ctl Index Collection which allows accessing controls by index number with out depended on the name.
        '[2] Also allows accessing the controls without regard to the control array state which is often changing
        '[3] Also stores the control so they be referenced by name from the index
        '---*** One more check is needed to make sure that no controls exist on the form that are not dynamically created because such a control should not be in the prdctvty improv coll collection because it is not dynamic
        Static Static_CtlNum As Integer
        Static LastFormName As String = ""
        Static OneShot As Integer = 0
        Dim g As Integer
        Dim x As Integer
        Dim num As Integer
        Dim fname As String
        Dim c As Control
        Dim tIndex As Short
        tIndex = -9391
        On Error GoTo ErrorHandler
        x = 0
        g = -3
        If pFormNdx > -1 Then
            tIndex = pFormNdx
        Else
            ' x counts only filled slots that don't match, while g keeps the first Nothing slot so
            ' it can be reused for a new form.
            For Each FRM In FormsAR
                If Not FRM Is Nothing Then
                    If pCtl.Name = FRM.Name Then
                        tIndex = Array.IndexOf(FormsAR, FRM)
                        Exit For
                    Else
                        x += 1
                    End If
                Else
                    If g < 0 Then
                        g = x
                    End If
                End If
            Next
            If tIndex < 0 Then
                'OK this next check is not meant to be exhaustive it is to pick out major errors where further processing will cause an exting error 
                If Not TypeOf pCtl Is Form Then
                    fname = "First ctl is not a form, Ctl=" & pCtl.Name
                    CloseWmsg(fname)
                End If
                'Assign FRM name/collection index
                If x > UBound(CtlCollectionAR) Then   '*** the init state variables can't be relied on in this state so we have to use something more robust  i.e. the psta ndx var or the ubound of the sceen index or pnames collection
                    ReDim Preserve FormsAR(x + 1)
                    ReDim Preserve CtlCollectionAR(x + 1)
                    ReDim Preserve FormsNdxAR(x + 1)
                    CollectionClear(CtlCollectionAR(x + 1))
                End If
                If g < 0 Then
                    g = x
                End If
                FormsAR(g) = pCtl
                CollectionClear(CtlCollectionAR(g))
                ' The form goes in first, and every later lookup by window name depends on that.
                CtlCollectionAR(g).Add(pCtl)
                tIndex = g
            End If
        End If
        OneShot += 1
        num = Static_CtlNum
        ' Static_CtlNum resumes the loop only when the call is for the same control as last time;
        ' any other name starts from its first child.
        If LastFormName <> pCtl.Name Then num = 0
        For x = num To pCtl.Controls.Count - 1
            Static_CtlNum = x + 1
            c = pCtl.Controls.Item(x)
            fname = c.Name
            If InStr(fname, "dtpFrom") > 0 Then
                x = x                            '*** This line is 4 one time temp iDEBUGging
            End If
            LastFormName = pCtl.Name
            ' A container is added before its children. Nested controls go flat into the form's
            ' collection because the recursive call gets this form's index.
            CtlCollectionAR(tIndex).Add(c)
            If c.Controls.Count > 0 Then   ' wanted the form added to the collection to be the pctl
                c = CreateCtlCollection(c, tIndex)   '*** we send the form index because everything inside it should be using that form's collection
            End If
        Next
        Static_CtlNum = -998   'this number can only be interpreted as a code that init of the state var is needed
        OneShot -= 1
        x = CtlCollectionAR(tIndex).Count
        ' OneShot counts recursion depth, so LastFormName is reset only when the outermost call
        ' ends.
        If OneShot = 0 Then LastFormName = ""
        Static_CtlNum = 0

        ' A successful run always returns Nothing; the result is the filled collection.
        Return Nothing
ErrorHandler:
        '---*** On this event handler you ONLY need the optional parameters if you are mucking with the Controls collection like; addressing specific controls, setting values to controls, initializing control values etc.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Create Ctl Collection Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop : Resume
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & t & t & t & t & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' The function's own return variable is never assigned, so this also returns Nothing.
        Return CreateCtlCollection
    End Function

    Public Function slashAddBack(pS As String, Optional pEndWith As String = "/") As String
        '*** this used to be CleanImgFN (String) but I decided the string safety check should be done somewhere else
        pS = pS.Trim
        ' Blank or all-space input stays "" rather than becoming a lone slash.
        If pS = "" Then Return pS
        If pS.EndsWith(pEndWith) Then Return pS
        Return pS & pEndWith
    End Function

    Public Sub DoEvents()
        ' During a monitor run, pending window messages are not processed.
        If DoingMonitorRun Then Exit Sub
        Application.DoEvents()
    End Sub

    Public Function GetDLM(pS As String) As String
        'Call By the boiler code to get the delim so it is DRY (don't repeat yourself). Allows me to change the boiler code without changing each instance of the DLM code
        'DECIDED NOT TO PUT A PARAMETER IN so it will always refer to what the user sees on the form if that doc is opened. The mode statment tests are based upon the accounts list being OPEN
        Dim DLM As String = ""
        Dim TabP As Integer = 0
        Dim CMP As Integer = 0
        On Error GoTo ErrorHandler
        TabP = InStr(pS, vbTab)
        CMP = InStr(pS, ",")
        ' A delimiter chosen in settings overrides detection, and "[TAB]" in any case becomes a
        ' tab character. Otherwise a tab in the text wins over a comma. If neither is found, the
        ' result is "".
        If Trim(frmSettings.cboDLM.Text) <> "" Then
            DLM = Replace(UCase(frmSettings.cboDLM.Text), "[TAB]", vbTab)
        ElseIf TabP > 0 Then
            DLM = vbTab
        ElseIf CMP > 0 Then
            DLM = ","
        End If
        ' Trim removes spaces only, so a tab delimiter survives.
        Return Trim(DLM)

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get DLMD Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function

    Public Function AaaCopyArray(pAR As Array) As Array
        'collection.duplicate have ar collects
        'Array.ConvertALL  this might be right but I don't know how to set it up
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(pAR)
    End Function

    Public Function SlashAdd(ByRef pS As String) As String
        Dim CAS As String
        Dim NS As String
        '*** Note: NS = New String  It is not a reference to the imput string and you can not make it reference the input string because it is a parameter
        CAS = pS
        NS = pS
        ' Empty input comes back unchanged. pS is never modified, even though it is passed ByRef.
        If CAS <> "" Then
            If CAS.EndsWith("\") = False Then
                NS &= "\"
            End If
            Return NS
        End If
        Return pS
    End Function

    Public Function SlashRemove(pS As String) As String
        Dim CAS As String
        Dim NS As String
        '*** Note: NS = New String  It is not a reference to the imput string and you can not make it reference the input string because it is a parameter
        CAS = pS
        NS = pS
        If CAS <> "" Then
            ' Only one trailing backslash is removed, so "C:\\" becomes "C:\".
            If Right(CAS, 1) = "\" Then
                NS = Left(NS, Len(NS) - 1)
            End If
            Return NS
        End If
        Return pS
    End Function

End Module

''' <summary>
''' Shows a message-box style dialog whose text, title, position and buttons come from shared values
''' (gLbl, gTtle, gLft, gTp, gBtn, gBoxAR) set before it is shown. Either load path builds the
''' control lists once, guarded by iniRead, then runs DoIt to size the label to the longest text
''' line and place buttons left to right. Each button's Tag gets a MsgBoxResult or its index in
''' gBoxAR, and a click copies that Tag into retB and then hides or closes the form. caNdx is shared
''' with the DoVB helpers to track the last placed button, so DoVBYes must run before DoVBNo and
''' DoVBCancel.
''' </summary>
Friend Class frmBox

    Dim Imax, UboundBoxAR, i, caNdx

    ''' <summary>
    ''' Holds the cursor seen when DoIt starts, which a button click restores.
    ''' </summary>
    Dim Mousey
    Dim iniRead As Boolean
    ''' <summary>
    ''' Keeps the extra checkbox height from being added again when a hidden form is reused.
    ''' </summary>
    Dim dontAskHeightAdded As Boolean
    Const CapLenC As Short = 200
    Const LblLenC As Short = 200
    Public lbl As List(Of Label)
    Public cmds As List(Of Button)
    Public Option1 As List(Of RadioButton)
    Public Check1 As List(Of CheckBox)
    Public Combo1 As List(Of ComboBox)

    Private Sub AddHandlers()
        For Each ctl In cmds
            CMD = ctl
            AddHandler CMD.Click, AddressOf cmds_Click
        Next
    End Sub

    Private Sub PopulateListOFs()

        If Me.Width > Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = Screen.PrimaryScreen.Bounds.Width
        End If

        If Me.Height > Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = Screen.PrimaryScreen.Bounds.Height
        End If

        ' cmds must be filled here before AddHandlers walks it.
        MakeCtlArray(_lbl_0, lbl, 4, Me)
        MakeCtlArray(_cmds_0, cmds, 6, Me)
        MakeCtlArray(_Option1_0, Option1, 3, Me)
        MakeCtlArray(_Check1_0, Check1, 3, Me)
        MakeCtlArray(_Combo1_0, Combo1, 3, Me)

        AddHandlers()
    End Sub

    Private Sub cmds_Click(eventSender As Object, eventArgs As EventArgs)
        Dim Index As Short = GetIndex(eventSender)
        ' retB receives the MsgBoxResult for standard buttons, or the caption index for custom
        ' ones.
        retB = cmds(Index).Tag  'LastCommandButtonClicked
        Cursor.Current = Mousey

        ' The checkbox is read only when DoIt made it visible for this call.
        If bolDoDontAskAgain Then
            bolDontAskAgain = chkDontAskAgain.Checked
        End If

        ' Hiding keeps the form, with iniRead and dontAskHeightAdded still set, for the next call.
        If chkHide.Checked Then
            Me.Hide()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Width is 100 per character, so "Cancel" gives 600.
    ''' </summary>
    Public Function CapLen(ByRef Str_Renamed As Object) As Object
        Dim StrLen As Object
        StrLen = Len(Str_Renamed)
        CapLen = StrLen * 100
    End Function

    ''' <summary>
    ''' Lets a caller lay out the form without its Load event; it always returns True.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        If Not iniRead Then
            iniRead = True
            PopulateListOFs()
        End If
        DoIt()
        Logical_Form_Load = True

    End Function

    Private Sub frmBox_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        If Not iniRead Then
            iniRead = True
            PopulateListOFs()
        End If

        DoIt()

    End Sub

    Private Function DoIt() As Boolean
        Dim i, t, lineLen
        If Not iniRead Then
            iniRead = True
            PopulateListOFs()
        End If

        Imax = 80 'numlines lines 85 line is about screen width
        Mousey = Cursor.Current
        Cursor.Current = Cursors.Default

        i = 1 'need to know longest line in box
        ' Each pass measures from the start of a line to just past its CrLf, or to the end of the
        ' text for the last line. For "ab" & vbCrLf & "cd", the first pass gives 5 - 1 = 4. Imax
        ' starts at 80, so it never drops below that.
        Do While i <> 0
            lineLen = i
            i = InStr(i, gLbl, vbCrLf)
            If i > 0 Then
                i = i + Len(vbCrLf)
                t = t + 1
            End If

            If i > 0 Then
                lineLen = i - lineLen 'length of line
            Else
                lineLen = Len(gLbl) + 1 - lineLen 'length of last line
            End If

            If lineLen > Imax Then
                Imax = lineLen
            End If
        Loop

        Dim fheight As Object
        fheight = Me.Height

        lbl(0).Height = Me.Height - 340
        Me.Left = gLft
        Me.Top = gTp
        UboundBoxAR = 0
        ' The same 100-per-character scale as CapLen, so an Imax of 80 gives 8000, and buttons
        ' start at the label's right edge.
        lbl(0).Width = Imax * 100
        UboundBoxAR = 0
        caNdx = 0

        ' If gBoxAR holds no array, UBound raises an error that is skipped, leaving 0 and the
        ' standard buttons.
        On Error Resume Next
        UboundBoxAR = UBound(gBoxAR)
        On Error GoTo 0

        ' A gBoxAR with only index 0 also gives 0, so a single custom caption takes this path.
        If UboundBoxAR = 0 Then 'must put buttons in center
            cmds(caNdx).Left = lbl(0).Width + 200

            Select Case gBtn
                Case MsgBoxStyle.Critical
                    DoVBOK()
                Case MsgBoxStyle.YesNo
                    DoVBYes()
                    DoVBNo()
                Case MsgBoxStyle.YesNoCancel
                    DoVBYes()
                    DoVBNo()
                    DoVBCancel()

                Case VBYesNoOkCancelMine
                    i = i
                Case Else
                    DoVBOK()

            End Select
        Else
            cmds(caNdx).Visible = True
            cmds(caNdx).Text = gBoxAR(caNdx)
            cmds(caNdx).Tag = caNdx
            cmds(caNdx).Width = CapLen(cmds(caNdx).Text)
            cmds(caNdx).Left = lbl(0).Width

            ' An empty caption ends the row; for "Save" and "Quit" the second button sits 400 to
            ' the right of the first.
            For caNdx = 1 To UBound(gBoxAR)
                If Len(gBoxAR(caNdx)) = 0 Then
                    Exit For
                End If
                cmds(caNdx).Left = cmds(CInt(caNdx - 1)).Left + cmds(CInt(caNdx - 1)).Width
                cmds(caNdx).Visible = True
                cmds(caNdx).Text = gBoxAR(caNdx)
                cmds(caNdx).Tag = caNdx
                cmds(caNdx).Width = CapLen(cmds(caNdx).Text)
            Next caNdx
            ' Whether the loop ran out or hit an empty caption, this leaves caNdx on the last
            ' shown button.
            caNdx = caNdx - 1
        End If

        If bolDoDontAskAgain Then
            ' Cleared first so an answer from an earlier showing is not carried over.
            bolDontAskAgain = False
            chkDontAskAgain.Visible = True
            chkDontAskAgain.Checked = False
            If Not dontAskHeightAdded Then
                dontAskHeightAdded = True
                Me.Height = Me.Height + chkDontAskAgain.Height + 700
            End If
        End If

        SetWindowAlwaysOnTop(Me)
        If Len(gTtle) > 0 Then
            Me.Text = gTtle
        End If
        lbl(0).Text = gLbl
        Me.Text = Me.Text & " V" & AppVer
        Return True
    End Function

    Public Sub DoVBOK()

        cmds(CInt(caNdx)).Visible = True
        cmds(CInt(caNdx)).Text = "OK"
        cmds(CInt(caNdx)).Tag = MsgBoxResult.Ok

    End Sub

    Public Sub DoVBYes()

        ' Restarts at the first button so No and Cancel step right from it.
        caNdx = 0
        cmds(CInt(caNdx)).Visible = True
        cmds(CInt(caNdx)).Text = "Yes"
        cmds(CInt(caNdx)).Tag = MsgBoxResult.Yes

    End Sub

    Public Sub DoVBNo()

        caNdx = caNdx + 1
        cmds(CInt(caNdx)).Left = cmds(CInt(caNdx - 1)).Left + cmds(CInt(caNdx - 1)).Width
        cmds(CInt(caNdx)).Visible = True
        cmds(CInt(caNdx)).Tag = MsgBoxResult.No
        cmds(CInt(caNdx)).Text = "No"

    End Sub


    Public Sub DoVBCancel()

        caNdx = caNdx + 1
        cmds(CInt(caNdx)).Left = cmds(CInt(caNdx - 1)).Left + cmds(CInt(caNdx - 1)).Width
        cmds(CInt(caNdx)).Visible = True
        cmds(CInt(caNdx)).Tag = MsgBoxResult.Cancel
        cmds(CInt(caNdx)).Text = "Cancel"


    End Sub


End Class

Imports Microsoft.VisualBasic.Compatibility.VB6

Module BoxM

    Public gTtle As String       'the window title
    Public gLbl As String        'the window message 
    Public gBtn As MsgBoxStyle   'response button types
    Public gLft As Integer
    Public gTp As Integer
    Public gBoxAR() As String          ' it seems passing a varable by refence might not be possible with the topography of MBU, I need a local to pass to mybox
    Public bolDoDontAskAgain As Boolean
    Public OnTopNow As Boolean      'disabled 5/2018, want this window to appear behind the app NOT on top of all
    Public bolDontAskAgain As Boolean

    'Handles frmBox
    'If MsgBox like functions are needed, use the MyMsgBox function

    Public Function MyBox(ByRef pLab As String,
                          ByRef pBtns As MsgBoxStyle,
                          ByRef pTtle As String,
                          ByRef pTop As Integer,
                          ByRef pLeft As Integer,
                          ByRef gBoxAR() As String,
                          Optional ByRef pDontAskAgain As Boolean = False,
                          Optional ByRef pModal As FormShowConstants = FormShowConstants.Modal, Optional ByRef pAdvanced As Boolean = False) As MsgBoxResult

        ' The arguments are kept in module-wide fields, which the next call overwrites.
        gLbl = pLab
        gBtn = pBtns
        gTtle = pTtle
        gLft = pLeft
        gTp = pTop

        bolDoDontAskAgain = pDontAskAgain

        frmBox.lbl(0).Text = pLab

        ' Until frmBox reports its logical load, this falls back to MyMsgBox. On that path,
        ' position, pDontAskAgain and pModal go unused.
        If frmBox.Logical_Form_Load = False Then
            MyMsgBox(pLab, pBtns, pTtle)
        Else

            If IsNothing(pModal) Then
                frmBox.Show()
            ElseIf pModal = FormShowConstants.Modal Then
                ' Only Modal goes through Support.ShowForm. Any other value shows frmBox without
                ' blocking.
                Support.ShowForm(frmBox, pModal)
            Else
                frmBox.Show()
            End If
        End If

        ' The result comes from retB, not from the MyMsgBox call.
        Return retB

    End Function





End Module

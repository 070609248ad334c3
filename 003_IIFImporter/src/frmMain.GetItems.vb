' Declares a group of WithEvents form controls and a GetItems function that runs one item query
' through qbCommon.aQBCom.ItemQuerySub and reports the outcome as a Boolean. GetItems returns True
' whenever that call completes without throwing, whatever it returns. When an exception is caught,
' GetItems returns False and pOutReason carries the error details. Entry and exit are traced
' through fnDebug at level 5.
Imports x = System.Diagnostics.Debug
Imports BRIRORO
Imports System.Xml.XPath
Imports MiscSupport.Support
Imports Newtonsoft.Json
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these controls WithEvents lets handlers elsewhere in the partial class attach to
    ''' them with Handles clauses.
    ''' </summary>
    Public WithEvents _chkReplaceIncludeTo_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_2 As System.Windows.Forms.CheckBox
    Public WithEvents chkProjectsEnabled As System.Windows.Forms.CheckBox
    Public WithEvents txtCatDefaultItem As System.Windows.Forms.TextBox
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents chkCategorySubItemEnabled As System.Windows.Forms.CheckBox
    Public WithEvents cmdQueryTest As System.Windows.Forms.Button
    Public WithEvents chkIgnoreAUTOSTAXInTrns As CheckBox

    ''' <summary>
    ''' pOutReason is ByRef so the caller receives the error text, and it is cleared on entry so an
    ''' earlier reason never carries over.
    ''' </summary>
    Public Function GetItems(Optional ByRef pOutReason As String = "") As Boolean

        Const fName As String = "Get Items"

        Dim i As Integer

        retB = 0
        pOutReason = ""
        Try
            fnDebug(fName & " Entered ", 5)

            ' pOutReason is passed on to ItemQuerySub, so any text the query writes there stays in
            ' the caller's reason.
            If Not qbCommon.aQBCom.ItemQuerySub("", _
                                     BRIRORO.QBCommonCL.ENActiveStatus.EitherActiveOrNonActive, _
                                     "", "", "", "", CType(-9, Intuit.Ipp.Data.ItemTypeEnum), "", Nothing, "", False, True, 100, "", _
                                     Nothing, Nothing, CType(-3, Intuit.Ipp.Data.ItemTypeEnum), False, "", "", Nothing, True, "", "", _
                                     CType(-4, BRIRORO.QBCommonCL.ENMatchCriterion), True, CType(-5, Intuit.Ipp.Data.ItemTypeEnum), _
                                     "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0, False, False, "", True, False, True, _
                                     Nothing, False, True, pOutReason) Then
                i = i
            End If

            ' Reached only when the query call returns without throwing; if it throws, the
            ' function keeps its default value of False.
            GetItems = True

        Catch ex As Exception
            ' Appends instead of replacing, so any text ItemQuerySub already wrote stays in front
            ' of the "Get Items Err=" part.
            pOutReason = pOutReason & "Get Items Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace
            End If
            ' Stop breaks into an attached debugger before the failure is logged.
            If MyTesting Then Stop
            fnDebug(pOutReason, 5, False, True, True)
        End Try
        ' Runs on both success and failure and logs the Boolean result next to the reason.
        fnDebug(fName & " Exit " & GetItems & " " & pOutReason, 5)
    End Function


End Class

''' <summary>
''' Holds two shared strings, one changeable at run time, one constant.
''' </summary>
Module ChangeControl
    Public Beta As String = ""
    Public Const BetaSpecial As String = ""

End Module

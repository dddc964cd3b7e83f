' Stand-in for the maker's general library (TortaNia.HDC.General), which can't be had: only the
' string constants that the Coderform files use. It is compiled into TortaNiaCoderform.
Namespace Global.TortaNia.HDC.General

    Friend Module StringHandler
        Friend Const strEMPTY As String = ""
        Friend Const strCOMMA As String = ","
    End Module

End Namespace

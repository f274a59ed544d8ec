' LocalizeStr hands back its argument unchanged, so text passes through as written.
Option Strict Off
Option Explicit On


Friend Module LocalizeMod

Enum eLang
    LANG_EN
    LANG_FR
End Enum

Public Function LocalizeStr(ByVal Value As String) As String

    LocalizeStr = Value

End Function
End Module

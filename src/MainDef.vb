''' <summary>
''' Application-wide constants: the tool name, two version strings, the user folder name, the
''' lower-case project file extension and the default UI language. AP_FULL_TITLE joins the name and
''' full version with a space. AP_TITLE also appends a space and the edition, which is empty, so it
''' ends with a space.
''' </summary>
Public Class MainDef
    Public Const TOOL_NAME As String = "Grain"

    Public Shared ReadOnly Property AP_FULL_TITLE() As String
        Get
            Return TOOL_NAME & " " & AP_VERSION_FULL
        End Get
    End Property

    Public Shared ReadOnly Property AP_TITLE() As String
        Get
            Return TOOL_NAME & " " & AP_VERSION & " " & AP_EDITION
        End Get
    End Property

    Public Shared ReadOnly Property AP_EDITION() As String
        Get
            Return ""
        End Get
    End Property

    Public Const AP_VERSION_FULL As String = "1.2.0"
    Public Const AP_VERSION As String = "1.2"

    Public Const AP_USR_DIR_NM As String = "Grain"
    Public Const PRJ_FILE_EXT As String = "gpj"
    Public Const APP_LANG As Models.CComResBase.ELang = Models.CComResBase.ELang.ENG
End Class

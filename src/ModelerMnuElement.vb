''' <summary>
''' Menu element type that adds no members of its own to CComMnu.
''' </summary>
Public Class ModelerMnuElement
    Inherits Models.CComMnu

End Class

Namespace Models
    ''' <summary>
    ''' レコードアクセス共通(レコードが属するモデルコントローラーを返す).
    ''' </summary>
    Public Interface IRecAcsCom
        ''' <summary>
        ''' Writable, so roots and parsed records can be attached to their CCtlr.
        ''' </summary>
        Property MyCtrl() As CCtlr
    End Interface
End Namespace

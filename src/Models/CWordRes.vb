Namespace Models
    ''' <summary>
    ''' モデラーで使う語句(英語/日本語)。
    ''' </summary>
    Public Class CWordRes
        Inherits CComResBase

#Region "Instance"
        ''' <summary>
        ''' Created once, when the class is first used. Every caller of Inst gets this same object,
        ''' so all word lookups share one instance.
        ''' </summary>
        Private Shared ReadOnly ms_oInst As New CWordRes

        ''' <summary>共用のインスタンス。</summary>
        Public Shared ReadOnly Property Inst() As CWordRes
            Get
                ' Returns the same shared instance on every call. No new instance is ever created
                ' here.
                Return ms_oInst
            End Get
        End Property
#End Region

#Region "Resources"
        ''' <summary>
        ''' Each property passes pGetRes an English and a Japanese form of the same word. The choice
        ''' of which one comes back is left to pGetRes in CComResBase, not made here.
        ''' </summary>
        Public ReadOnly Property BEHAVIOR() As String
            Get
                Return pGetRes("Behavior", "ふるまい")
            End Get
        End Property

        Public ReadOnly Property WORKER() As String
            Get
                Return pGetRes("Worker", "ワーカー")
            End Get
        End Property

        Public ReadOnly Property MODEL_DATA() As String
            Get
                Return pGetRes("Model Data", "モデルデータ")
            End Get
        End Property

        Public ReadOnly Property PF_REG_MODEL() As String
            Get
                Return pGetRes("Platform Register Model", "プラットフォームレジスタモデル")
            End Get
        End Property

        ''' <summary>
        ''' The Japanese form keeps the "I/F" abbreviation, while the English form spells out
        ''' "Interface".
        ''' </summary>
        Public ReadOnly Property PF_IF_MODEL() As String
            Get
                Return pGetRes("Platform Interface Model", "プラットフォームI/Fモデル")
            End Get
        End Property
#End Region

    End Class
End Namespace

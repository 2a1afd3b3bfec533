Namespace Models
    ''' <summary>
    ''' レコードのコピー情報(クリップボード).
    ''' </summary>
    Public Class CComElmCopy
        ''' <summary>
        ''' コピー種類. フォルダへ貼り付けるもの(FLD_GRP)と
        ''' コンポーネントへ貼り付けるもの(COMPONENT)の2種類. NONEは空.
        ''' </summary>
        Public Enum EElmKind
            ''' <summary>
            ''' Values repeat: FLD_GRP, FOLDER_NODE and SINGLE_NODE are all 1, and COMPONENT and
            ''' CONTS_WITH_SUB_NODE are both 2, so comparisons treat the names in each group as the
            ''' same kind.
            ''' </summary>
            NONE = 0
            FLD_GRP = 1
            FOLDER_NODE = 1
            SINGLE_NODE = 1
            COMPONENT = 2
            CONTS_WITH_SUB_NODE = 2
        End Enum

        ''' <summary>コピー元の親の種類.</summary>
        Public Enum EParentKind
            FROM_FOLDER_PARENT
            FROM_SINGLE_PARENT
        End Enum

        ''' <summary>
        ''' NONE means nothing has been copied; the kind and the records are set by separate calls,
        ''' so callers must keep them consistent.
        ''' </summary>
        Private m_eElmKind As EElmKind = EElmKind.NONE
        Private m_recElm As CNode
        Private m_recParent As CNode
        Private m_eParentKind As EParentKind = EParentKind.FROM_FOLDER_PARENT

        Public Function GetElmKind() As EElmKind
            Return m_eElmKind
        End Function

        Public Sub SetElmKind(ByVal v_eKind As EElmKind)
            m_eElmKind = v_eKind
        End Sub

        ''' <summary>
        ''' Keeps the records passed in; the parent and its kind are stored, but only the element
        ''' has a getter here.
        ''' </summary>
        Public Sub SetElm(ByVal v_recElm As CNode, ByVal v_recParent As CNode, ByVal v_eParentKind As EParentKind)
            m_recElm = v_recElm
            m_recParent = v_recParent
            m_eParentKind = v_eParentKind
        End Sub

        ''' <summary>コピーしたレコード.</summary>
        Public Function GetElm() As CNode
            Return m_recElm
        End Function
    End Class
End Namespace

Imports System.Xml

Namespace Models.Mdl.Behavior
    ''' <summary>
    ''' ふるまい(メソッド・関数). ファイルを持たず、コンポーネントのXMLに保存される.
    ''' </summary>
    Public Class CBehavior
        Inherits CComponent

        ''' <summary>
        ''' Holds the member's full source text; MakeCode emits it verbatim and it is saved as the
        ''' Code child element.
        ''' </summary>
        Private m_sCode As String = ""

        ''' <summary>新しいふるまいを作る.</summary>
        Public Shared Shadows Function GetNewRec() As CBehavior
            Return New CBehavior
        End Function

        Public Overrides Sub InitOprt()
            ' The base reset runs first, then the code is cleared so a reused record carries no
            ' stale source.
            MyBase.InitOprt()
            m_sCode = ""
        End Sub

        ''' <summary>ソースコード(シグネチャから閉じ括弧まで).</summary>
        Public Property Code() As String
            Get
                Return m_sCode
            End Get
            Set(ByVal value As String)
                m_sCode = value
            End Set
        End Property

        Public Overrides ReadOnly Property IsElementConts() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property IconImageKey() As String
            Get
                Return "behavior"
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored text unchanged; CComponent.MakeCode trims its end and indents it when
        ''' the parent is a class.
        ''' </summary>
        Public Overrides Function MakeCode() As String
            Return m_sCode
        End Function

#Region "Copy / Xml"
        Protected Overrides Function pNewRec() As CNode
            Return New CBehavior
        End Function

        Protected Overrides Sub pCopyData(ByVal v_recSrc As CNode)
            ' Only Code is copied here; DirectCast throws InvalidCastException if the source is
            ' not a CBehavior.
            m_sCode = DirectCast(v_recSrc, CBehavior).Code
        End Sub

        Protected Overrides Function pXmlTag() As String
            Return "Behavior"
        End Function

        Protected Overrides Sub pWriteXml(ByVal v_elm As XmlElement)
            ' Written as a Code child element, which pReadXml reads back under the same name.
            pAddTextElm(v_elm, "Code", m_sCode)
        End Sub

        Protected Overrides Sub pReadXml(ByVal v_elm As XmlElement)
            m_sCode = GetChildText(v_elm, "Code")
        End Sub
#End Region
    End Class
End Namespace

Imports System.Xml

Namespace Util
    ''' <summary>
    ''' XML ファイルを読み込み、要素を NodeTree / NodeGroup として返す。
    ''' </summary>
    Public Class CXml

        ''' <summary>
        ''' XML 要素をくるむノード。
        ''' </summary>
        Public Class NodeTree
            ''' <summary>
            ''' Stays Nothing when LoadData could not read the file, which is why Nm checks for it
            ''' before reading the name.
            ''' </summary>
            Private m_elm As XmlElement

            Public Sub New(ByVal v_elm As XmlElement)
                m_elm = v_elm
            End Sub

            Public ReadOnly Property Elm() As XmlElement
                Get
                    Return m_elm
                End Get
            End Property

            ''' <summary>
            ''' 要素名(空のツリーなら "")。
            ''' </summary>
            Public ReadOnly Property Nm() As String
                Get
                    If m_elm Is Nothing Then Return ""
                    Return m_elm.Name
                End Get
            End Property

            ''' <summary>
            ''' 指定名の最初の子要素(無ければ Nothing)。
            ''' </summary>
            Public Function GetChild(ByVal v_sNm As String) As NodeGroup
                ' Only direct children are scanned, and text, comment and other non-element nodes
                ' are skipped. The first element whose Name matches exactly, prefix included, is
                ' returned in document order.
                For Each oNode As XmlNode In m_elm.ChildNodes
                    If TypeOf oNode Is XmlElement AndAlso oNode.Name = v_sNm Then
                        ' The child comes back as a NodeGroup so that the caller can read its
                        ' attributes and look for children of its own.
                        Return New NodeGroup(DirectCast(oNode, XmlElement))
                    End If
                Next
                Return Nothing
            End Function
        End Class

        ''' <summary>
        ''' 属性と子要素の有無を調べられるノード。
        ''' </summary>
        Public Class NodeGroup
            Inherits NodeTree

            Public Sub New(ByVal v_elm As XmlElement)
                MyBase.New(v_elm)
            End Sub

            ''' <summary>
            ''' 属性値(無ければ "")。
            ''' </summary>
            Public Function GetAttr(ByVal v_sNm As String) As String
                ' XmlElement.GetAttribute gives "" for a missing attribute, so a missing attribute
                ' and an empty one read the same.
                Return Elm.GetAttribute(v_sNm)
            End Function

            Public Function ChildExists(ByVal v_sNm As String) As Boolean
                ' Wraps the first matching child through GetChild just to test that one exists.
                Return GetChild(v_sNm) IsNot Nothing
            End Function
        End Class

        ''' <summary>
        ''' XML ファイルを読み込み、ルート要素を返す(読めなければ空のツリー)。
        ''' </summary>
        Public Function LoadData(ByVal v_sPath As String) As NodeTree
            ' Any failure here, such as a missing file or text that is not XML, ends in the Catch,
            ' so the caller never sees an exception.
            Try
                Dim doc As New XmlDocument
                doc.Load(v_sPath)
                Return New NodeTree(doc.DocumentElement)
            Catch ex As Exception
                ' The empty tree reports "" as its Nm, for example for a file that holds "not
                ' xml".
                Return New NodeTree(Nothing)
            End Try
        End Function

    End Class
End Namespace

Namespace Util
    ''' <summary>
    ''' メッセージボックスの表示。メッセージ中の %1..%3 を引数で置き換える。
    ''' </summary>
    Public Class CMsgMgr

#Region "Declarations"
        Public Enum EKindYesNoCan
            Yes
            No
            Cancel
        End Enum

        ''' <summary>
        ''' テスト用: Nothing でなければメッセージボックスの代わりに呼ばれ、確認の答えを返す。
        ''' </summary>
        Friend Shared TestAnswer As Func(Of String, EKindYesNoCan)
#End Region

#Region "Public Method"
        ''' <summary>
        ''' %1..%3 を v_sP1..v_sP3 で置き換えた文字列。
        ''' </summary>
        Public Shared Function MakeMsg(ByVal v_sMsg As String, ByVal v_sP1 As String, ByVal v_sP2 As String, ByVal v_sP3 As String) As String
            ' Markers are replaced in order %1, %2, %3, so a value that contains a later marker is
            ' replaced again; e.g. P1 = '%2' and P2 = 'x' turn '%1' into 'x'. A Nothing argument
            ' removes its marker.
            Return v_sMsg.Replace("%1", v_sP1).Replace("%2", v_sP2).Replace("%3", v_sP3)
        End Function

        Public Shared Sub ViewWarn(ByVal v_sMsg As String, ByVal v_sP1 As String, ByVal v_sP2 As String, ByVal v_sP3 As String)
            ' Warning, error and info boxes have only an OK button, so their result (Yes, mapped
            ' from OK) is discarded.
            pShow(MakeMsg(v_sMsg, v_sP1, v_sP2, v_sP3), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

        Public Shared Sub ViewErr(ByVal v_sMsg As String, ByVal v_sP1 As String, ByVal v_sP2 As String, ByVal v_sP3 As String)
            pShow(MakeMsg(v_sMsg, v_sP1, v_sP2, v_sP3), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Shared Sub ViewInfo(ByVal v_sMsg As String, ByVal v_sP1 As String, ByVal v_sP2 As String, ByVal v_sP3 As String)
            pShow(MakeMsg(v_sMsg, v_sP1, v_sP2, v_sP3), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ''' <summary>
        ''' はい/いいえ(v_bWithCancel なら キャンセル も)で確認する。
        ''' </summary>
        Public Shared Function ViewConfirmYesNo(ByVal v_sMsg As String, ByVal v_bWithCancel As Boolean) As EKindYesNoCan
            ' YesNo by default, YesNoCancel when requested; the message is shown as given, without
            ' any %n replacement.
            Dim eBtn As MessageBoxButtons = MessageBoxButtons.YesNo
            If v_bWithCancel Then
                eBtn = MessageBoxButtons.YesNoCancel
            End If
            Return pShow(v_sMsg, eBtn, MessageBoxIcon.Question)
        End Function
#End Region

#Region "Private Method"
        Private Shared Function pShow(ByVal v_sMsg As String, ByVal v_eBtn As MessageBoxButtons, ByVal v_eIcon As MessageBoxIcon) As EKindYesNoCan
            ' When TestAnswer is set, no box is shown and its answer is returned for every kind of
            ' message, including OK-only ones.
            If TestAnswer IsNot Nothing Then
                Return TestAnswer(v_sMsg)
            End If
            ' Every box uses MainDef.TOOL_NAME as its title.
            Select Case MessageBox.Show(v_sMsg, MainDef.TOOL_NAME, v_eBtn, v_eIcon)
                ' OK maps to Yes, so OK-only boxes share the same enum. Any other result,
                ' including closing a YesNoCancel box without choosing Yes or No, becomes Cancel.
                Case DialogResult.Yes, DialogResult.OK
                    Return EKindYesNoCan.Yes
                Case DialogResult.No
                    Return EKindYesNoCan.No
                Case Else
                    Return EKindYesNoCan.Cancel
            End Select
        End Function
#End Region

    End Class
End Namespace

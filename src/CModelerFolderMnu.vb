' Builds the right-click menu for a modeler folder or project node and turns its clicks into a
' typed MenuClick event. Plain items are keyed by an EMenu value and carry no tag, while the
' synchronize and diff headers get one sub-item per other project in MainCtrl.MultiPrjList, each
' tagged with its CPrjInfo. The sub-item keys are prefix strings that pRaiseClickEvent decodes
' back into EMenu values. Call SetOwnerPrj and set IsPrjNode before AddMenuDiff, because that
' method reads both.
Option Explicit On
Imports Util
Imports Models
Imports Models.CMainCtrl

Public Class CModelerFolderMnu
    Inherits CMnu

#Region ""
    '**********************************************************************************
    'Const
    '**********************************************************************************


    '**********************************************************************************
    'Enum
    '**********************************************************************************
    Shadows Enum EMenu
        ''' <summary>
        ''' The numbers matter because pRaiseClickEvent turns an untagged item's key back into a
        ''' member with CInt, so renumbering changes which member a click reports.
        ''' </summary>
        CONF = 0
        EDIT = 1
        DEL = 2
        ADD_COMPONENT = 3
        ADD_NODE = 4
        COPY = 5
        PASTE = 6
        LIST = 7
        '**********************************************************************************
        LOGIC_RELEASE = 8
        MDL_SYNCHRO = 9
        ''' <summary>
        ''' No item is added with the _ELM members; they are raised only for project-tagged clicks
        ''' whose key starts with "Mdl".
        ''' </summary>
        MDL_SYNCHRO_ELM = 10
        MDL_DIFF = 11
        MDL_DIFF_ELM = 12
        MDL_DIFF_NO_CODE = 13
        MDL_DIFF_ELM_NO_CODE = 14
        IMPORT_SOURCE = 15
        IMPORT_SOURCE_DIR = 16
        EXPORT = 17
        SEARCH = 18
        EDIT_OPT = 19
    End Enum
    '**********************************************************************************
    'Event
    '**********************************************************************************
    'EVENT
    Shadows Event MenuClick(ByVal v_eMenuItem As EMenu, ByVal v_oTag As Object)

    '**********************************************************************************
    'Variable
    '**********************************************************************************
    Private m_oLogger As CLogMgr.Logger = CMainCtrl.GetLogger("MdlMake.Worker.Logic.Dfd.Mnu.Dt")
    ''' <summary>
    ''' The owner project is left out of the other-project sub-items, and pAddOtherPrj calls Equals
    ''' on it, so it must be set first.
    ''' </summary>
    Private m_infOwnerPrj As CPrjInfo
    ''' <summary>
    ''' Chooses the "Prj" or "Mdl" key prefix and the header caption in AddMenuDiff.
    ''' </summary>
    Private m_bIsPrjNode As Boolean = False

    '**********************************************************************************
    'Property
    '**********************************************************************************
    Public Property IsPrjNode As Boolean
        Get
            Return m_bIsPrjNode
        End Get
        Set(value As Boolean)
            m_bIsPrjNode = value
        End Set
    End Property

    '**********************************************************************************
    'Function
    '**********************************************************************************
    Public Sub AddMenuAddNode()
        Dim sWordKey As String
        ' Fills the ADD_SOME word template with the NODE word to make the caption.
        sWordKey = CMsgMgr.MakeMsg(CComWordRes.Inst.ADD_SOME(), CComWordRes.Inst.NODE(), "", "")
        Me.AddMenu(sWordKey, EMenu.ADD_NODE)
    End Sub
    Public Sub AddMenuAddRec()
        Dim sWordKey As String
        sWordKey = CMsgMgr.MakeMsg(CComWordRes.Inst.ADD_SOME(), CComWordRes.Inst.COMPONENT(), "", "")
        Me.AddMenu(sWordKey, EMenu.ADD_COMPONENT)
    End Sub
    Public Sub AddMenuEdit()
        Me.AddMenu(CComWordRes.Inst.EDIT(), EMenu.EDIT)
    End Sub
    Public Sub AddMenuCopy()
        Me.AddMenu(CComWordRes.Inst.COPY(), EMenu.COPY)
        ' Paste is always added together with Copy.
        Me.AddMenu(CComWordRes.Inst.PASTE(), EMenu.PASTE)
    End Sub
    Public Sub AddMenuDel()
        Me.AddMenu(CComWordRes.Inst.DELETE(), EMenu.DEL)
    End Sub

    Public Sub AddMenuList()
        Me.AddMenu(CComWordRes.Inst.LIST(), EMenu.LIST)
    End Sub
    Public Sub AddMenuSearch()
        Me.AddMenu(CComWordRes.Inst.SEARCH(), EMenu.SEARCH)
    End Sub
    Public Sub AddMenuPrjConf()
        Me.AddMenu(CMainWordRes.Inst.PRJ_CONF, EMenu.CONF)
    End Sub
    Public Sub AddMenuLogicRelease()
        Me.AddMenu(CMainWordRes.Inst.LOGIC_RELEASE, EMenu.LOGIC_RELEASE)
    End Sub
    Public Sub AddMenuDiff()
        ' A model node gets the keys "Mdl", "MdlDiff" and "MdlDiffNoCode", and a project node gets
        ' "Prj", "PrjDiff" and "PrjDiffNoCode".
        Dim sKey As String = "Mdl"
        Dim sWord = "Copy through project from"

        If Me.IsPrjNode = True Then
            sKey = "Prj"
            sWord = "Synchronize Model with"
        End If

        ' The header is added as a no-event menu, and its EMenu value becomes the parent key
        ' string (for example "9") that the sub-items attach to.
        Me.AddNoEventMenu("", sWord, EMenu.MDL_SYNCHRO)
        Me.pAddOtherPrj(EMenu.MDL_SYNCHRO, sKey)

        ' The suffixes build on each other, so "MdlDiffNoCode" also starts with "MdlDiff" and
        ' "Mdl"; pRaiseClickEvent relies on this by testing the longer prefix inside the shorter
        ' one.
        sKey = sKey & "Diff"
        Me.AddNoEventMenu("", "Check diff from", EMenu.MDL_DIFF)
        Me.pAddOtherPrj(EMenu.MDL_DIFF, sKey)

        sKey = sKey & "NoCode"
        Me.AddNoEventMenu("", "Check diff from (No code check)", EMenu.MDL_DIFF_NO_CODE)
        Me.pAddOtherPrj(EMenu.MDL_DIFF_NO_CODE, sKey)

    End Sub
    Public Sub AddImportSourceMenu()
        With CComWordRes.Inst
            ' The second item adds the FOLDER word in parentheses to the same caption.
            Me.AddMenu(.IMPORT_ANY(.SRC_CODE()), EMenu.IMPORT_SOURCE)
            Me.AddMenu(.IMPORT_ANY(.SRC_CODE()) & " (" & .FOLDER() & ")", EMenu.IMPORT_SOURCE_DIR)
        End With
    End Sub

    Public Sub AddExportMenu()
        With CComWordRes.Inst
            Me.AddMenu(.EXPORT, EMenu.EXPORT)
        End With
    End Sub

    Public Sub AddEffectorMenu()
        With CComWordRes.Inst
            Me.AddMenu(.EFFECTOR, EMenu.EDIT_OPT)
        End With
    End Sub

    Public Sub SetOwnerPrj(ByVal v_infPrj As CPrjInfo)
        m_infOwnerPrj = v_infPrj
    End Sub

    Private Sub pAddOtherPrj(ByVal v_sParentKey As String, ByVal v_sSubKey As String)
        Dim lstPrj As CList

        ' The list index is appended to the key, so the third project gives "PrjDiff2"; the
        ' skipped owner still uses up its index, which can leave gaps in the numbering.
        lstPrj = MainCtrl.MultiPrjList
        For i As Integer = 0 To lstPrj.Count - 1
            Dim infWork As CPrjInfo = CType(lstPrj.Item(i), CPrjInfo)
            If Not m_infOwnerPrj.Equals(infWork) Then
                ' The caption is the project file path, and the tag is the project itself, which
                ' becomes v_oTag in MenuClick.
                Me.AddMenu(v_sParentKey, infWork.PrjFilePath, v_sSubKey & i, infWork)
            End If
        Next
    End Sub

    Protected Overrides Sub pRaiseClickEvent(ByVal v_sMenuKey As String, ByVal v_oTag As Object)
        ' An untagged click is a plain item whose key must parse as an integer.
        If IsNothing(v_oTag) Then
            RaiseEvent MenuClick(CType(CInt(v_sMenuKey), EMenu), v_oTag)
        Else
            ' A tagged click is a project sub-item. For example, "MdlDiff0" fails the "Prj" test,
            ' passes "MdlDiff", fails "MdlDiffNoCode", and so raises MDL_DIFF_ELM.
            If v_sMenuKey.StartsWith("Prj") Then
                If v_sMenuKey.StartsWith("PrjDiff") Then
                    If v_sMenuKey.StartsWith("PrjDiffNoCode") Then
                        RaiseEvent MenuClick(EMenu.MDL_DIFF_NO_CODE, v_oTag)
                    Else
                        RaiseEvent MenuClick(EMenu.MDL_DIFF, v_oTag)
                    End If
                Else
                    RaiseEvent MenuClick(EMenu.MDL_SYNCHRO, v_oTag)
                End If
            Else
                If v_sMenuKey.StartsWith("MdlDiff") Then
                    If v_sMenuKey.StartsWith("MdlDiffNoCode") Then
                        RaiseEvent MenuClick(EMenu.MDL_DIFF_ELM_NO_CODE, v_oTag)
                    Else
                        RaiseEvent MenuClick(EMenu.MDL_DIFF_ELM, v_oTag)
                    End If
                Else
                    ' This branch handles any other tagged key, meaning "Mdl" followed only by an
                    ' index.
                    RaiseEvent MenuClick(EMenu.MDL_SYNCHRO_ELM, v_oTag)
                End If
            End If
        End If
    End Sub
#End Region

End Class

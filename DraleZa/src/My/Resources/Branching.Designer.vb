Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class Branching

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DraleZa.Branching", GetType(Branching).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Branch_AddBtnMouseEnt() As String
            Get
                Return ResourceManager.GetString("Branch_AddBtnMouseEnt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_AddRule() As String
            Get
                Return ResourceManager.GetString("Branch_AddRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_AND() As String
            Get
                Return ResourceManager.GetString("Branch_AND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ANDCond() As String
            Get
                Return ResourceManager.GetString("Branch_ANDCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_AnsSel() As String
            Get
                Return ResourceManager.GetString("Branch_AnsSel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_AnsVal() As String
            Get
                Return ResourceManager.GetString("Branch_AnsVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Answer1() As String
            Get
                Return ResourceManager.GetString("Branch_Answer1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Answer2() As String
            Get
                Return ResourceManager.GetString("Branch_Answer2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Answer3() As String
            Get
                Return ResourceManager.GetString("Branch_Answer3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Answer4() As String
            Get
                Return ResourceManager.GetString("Branch_Answer4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Apply() As String
            Get
                Return ResourceManager.GetString("Branch_Apply", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_BranchViewMouseEnt() As String
            Get
                Return ResourceManager.GetString("Branch_BranchViewMouseEnt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChangeRule() As String
            Get
                Return ResourceManager.GetString("Branch_ChangeRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseAns() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseAns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseCompOp() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseCompOp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseLogOp() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseLogOp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseOp() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseOp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseRule() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ChooseVal() As String
            Get
                Return ResourceManager.GetString("Branch_ChooseVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CompAll() As String
            Get
                Return ResourceManager.GetString("Branch_CompAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CompleteCompCond() As String
            Get
                Return ResourceManager.GetString("Branch_CompleteCompCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CompOpSel() As String
            Get
                Return ResourceManager.GetString("Branch_CompOpSel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CompoundCond() As String
            Get
                Return ResourceManager.GetString("Branch_CompoundCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CondBranch() As String
            Get
                Return ResourceManager.GetString("Branch_CondBranch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CondBranchRule() As String
            Get
                Return ResourceManager.GetString("Branch_CondBranchRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_CondBranchRuleDesc() As String
            Get
                Return ResourceManager.GetString("Branch_CondBranchRuleDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ConditionCount() As String
            Get
                Return ResourceManager.GetString("Branch_ConditionCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_DelRule() As String
            Get
                Return ResourceManager.GetString("Branch_DelRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_DestSlideSel() As String
            Get
                Return ResourceManager.GetString("Branch_DestSlideSel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_EmptyRule() As String
            Get
                Return ResourceManager.GetString("Branch_EmptyRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_EQ() As String
            Get
                Return ResourceManager.GetString("Branch_EQ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ExistRule() As String
            Get
                Return ResourceManager.GetString("Branch_ExistRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_GE() As String
            Get
                Return ResourceManager.GetString("Branch_GE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_GoTo() As String
            Get
                Return ResourceManager.GetString("Branch_GoTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_GT() As String
            Get
                Return ResourceManager.GetString("Branch_GT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_If() As String
            Get
                Return ResourceManager.GetString("Branch_If", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblBranchItem() As String
            Get
                Return ResourceManager.GetString("Branch_lblBranchItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblCompOp() As String
            Get
                Return ResourceManager.GetString("Branch_lblCompOp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblCond() As String
            Get
                Return ResourceManager.GetString("Branch_lblCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblDefCond() As String
            Get
                Return ResourceManager.GetString("Branch_lblDefCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblSelSlide() As String
            Get
                Return ResourceManager.GetString("Branch_lblSelSlide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblToSlide() As String
            Get
                Return ResourceManager.GetString("Branch_lblToSlide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_lblValue() As String
            Get
                Return ResourceManager.GetString("Branch_lblValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_LE() As String
            Get
                Return ResourceManager.GetString("Branch_LE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_LogOp() As String
            Get
                Return ResourceManager.GetString("Branch_LogOp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_LT() As String
            Get
                Return ResourceManager.GetString("Branch_LT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Majority() As String
            Get
                Return ResourceManager.GetString("Branch_Majority", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MajRespAns() As String
            Get
                Return ResourceManager.GetString("Branch_MajRespAns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MajRules() As String
            Get
                Return ResourceManager.GetString("Branch_MajRules", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgContain1() As String
            Get
                Return ResourceManager.GetString("Branch_MsgContain1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgContain2() As String
            Get
                Return ResourceManager.GetString("Branch_MsgContain2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgEntPercent() As String
            Get
                Return ResourceManager.GetString("Branch_MsgEntPercent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgEntResps() As String
            Get
                Return ResourceManager.GetString("Branch_MsgEntResps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgHasBranch() As String
            Get
                Return ResourceManager.GetString("Branch_MsgHasBranch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgNoSelBranches() As String
            Get
                Return ResourceManager.GetString("Branch_MsgNoSelBranches", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_MsgSelect() As String
            Get
                Return ResourceManager.GetString("Branch_MsgSelect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_NE() As String
            Get
                Return ResourceManager.GetString("Branch_NE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_NewName() As String
            Get
                Return ResourceManager.GetString("Branch_NewName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_NewRule() As String
            Get
                Return ResourceManager.GetString("Branch_NewRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_None() As String
            Get
                Return ResourceManager.GetString("Branch_None", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_NumResp() As String
            Get
                Return ResourceManager.GetString("Branch_NumResp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_OR() As String
            Get
                Return ResourceManager.GetString("Branch_OR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ORCond() As String
            Get
                Return ResourceManager.GetString("Branch_ORCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Percentages() As String
            Get
                Return ResourceManager.GetString("Branch_Percentages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_PercResp() As String
            Get
                Return ResourceManager.GetString("Branch_PercResp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_PercRespAns() As String
            Get
                Return ResourceManager.GetString("Branch_PercRespAns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_RemoveBtnMouseEnt() As String
            Get
                Return ResourceManager.GetString("Branch_RemoveBtnMouseEnt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Rename() As String
            Get
                Return ResourceManager.GetString("Branch_Rename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_RenameBlank() As String
            Get
                Return ResourceManager.GetString("Branch_RenameBlank", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_RenameRule() As String
            Get
                Return ResourceManager.GetString("Branch_RenameRule", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_RespAns() As String
            Get
                Return ResourceManager.GetString("Branch_RespAns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Responses() As String
            Get
                Return ResourceManager.GetString("Branch_Responses", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_RuleName() As String
            Get
                Return ResourceManager.GetString("Branch_RuleName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SelAnsSel() As String
            Get
                Return ResourceManager.GetString("Branch_SelAnsSel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SelectedAns() As String
            Get
                Return ResourceManager.GetString("Branch_SelectedAns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SelectSlide() As String
            Get
                Return ResourceManager.GetString("Branch_SelectSlide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SelIdxCh() As String
            Get
                Return ResourceManager.GetString("Branch_SelIdxCh", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_Slide() As String
            Get
                Return ResourceManager.GetString("Branch_Slide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SlideIdx() As String
            Get
                Return ResourceManager.GetString("Branch_SlideIdx", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SlideSelection() As String
            Get
                Return ResourceManager.GetString("Branch_SlideSelection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_SourceSlide() As String
            Get
                Return ResourceManager.GetString("Branch_SourceSlide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_TotCor() As String
            Get
                Return ResourceManager.GetString("Branch_TotCor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Branch_ValSel() As String
            Get
                Return ResourceManager.GetString("Branch_ValSel", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class MainStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BioCommand.MainStrings", GetType(MainStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ButtonCancel() As String
            Get
                Return ResourceManager.GetString("ButtonCancel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrABSOLUTE() As String
            Get
                Return ResourceManager.GetString("StrABSOLUTE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAcknowledgeby() As String
            Get
                Return ResourceManager.GetString("StrAcknowledgeby", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrActivity() As String
            Get
                Return ResourceManager.GetString("StrActivity", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAdmin() As String
            Get
                Return ResourceManager.GetString("StrAdmin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAdminDescription() As String
            Get
                Return ResourceManager.GetString("StrAdminDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAdministratorDescription() As String
            Get
                Return ResourceManager.GetString("StrAdministratorDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAlarmLog() As String
            Get
                Return ResourceManager.GetString("StrAlarmLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAlarms() As String
            Get
                Return ResourceManager.GetString("StrAlarms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAlarmsSetup() As String
            Get
                Return ResourceManager.GetString("StrAlarmsSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrAudible() As String
            Get
                Return ResourceManager.GetString("StrAudible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBatch() As String
            Get
                Return ResourceManager.GetString("StrBatch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBatchControl() As String
            Get
                Return ResourceManager.GetString("StrBatchControl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBatchExists() As String
            Get
                Return ResourceManager.GetString("StrBatchExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBatchNotRunning() As String
            Get
                Return ResourceManager.GetString("StrBatchNotRunning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBatchSummary() As String
            Get
                Return ResourceManager.GetString("StrBatchSummary", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBioCommand() As String
            Get
                Return ResourceManager.GetString("StrBioCommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBioCommandAdministrator() As String
            Get
                Return ResourceManager.GetString("StrBioCommandAdministrator", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBiocommandClose() As String
            Get
                Return ResourceManager.GetString("StrBiocommandClose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBioCommandOperator() As String
            Get
                Return ResourceManager.GetString("StrBioCommandOperator", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrBioCommandSupervisor() As String
            Get
                Return ResourceManager.GetString("StrBioCommandSupervisor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrChangeSetpoint() As String
            Get
                Return ResourceManager.GetString("StrChangeSetpoint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrCloseBiocommand() As String
            Get
                Return ResourceManager.GetString("StrCloseBiocommand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrColon() As String
            Get
                Return ResourceManager.GetString("StrColon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrComments() As String
            Get
                Return ResourceManager.GetString("StrComments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrConfirmPassword() As String
            Get
                Return ResourceManager.GetString("StrConfirmPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrCurrentAlarms() As String
            Get
                Return ResourceManager.GetString("StrCurrentAlarms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrCurrentAlarmsAvailable() As String
            Get
                Return ResourceManager.GetString("StrCurrentAlarmsAvailable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrCurrentUser() As String
            Get
                Return ResourceManager.GetString("StrCurrentUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDashes() As String
            Get
                Return ResourceManager.GetString("StrDashes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDataLog() As String
            Get
                Return ResourceManager.GetString("StrDataLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDeadband() As String
            Get
                Return ResourceManager.GetString("StrDeadband", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDefault() As String
            Get
                Return ResourceManager.GetString("StrDefault", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrDerivative() As String
            Get
                Return ResourceManager.GetString("StrDerivative", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEFT() As String
            Get
                Return ResourceManager.GetString("StrEFT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEnable() As String
            Get
                Return ResourceManager.GetString("StrEnable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEndBatch() As String
            Get
                Return ResourceManager.GetString("StrEndBatch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEndBatchMes() As String
            Get
                Return ResourceManager.GetString("StrEndBatchMes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEnterBatchName() As String
            Get
                Return ResourceManager.GetString("StrEnterBatchName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEnterComments() As String
            Get
                Return ResourceManager.GetString("StrEnterComments", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEquipmentControl() As String
            Get
                Return ResourceManager.GetString("StrEquipmentControl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEquipmentName() As String
            Get
                Return ResourceManager.GetString("StrEquipmentName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrErrorLogFile() As String
            Get
                Return ResourceManager.GetString("StrErrorLogFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrEventLog() As String
            Get
                Return ResourceManager.GetString("StrEventLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrFinish() As String
            Get
                Return ResourceManager.GetString("StrFinish", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrGold() As String
            Get
                Return ResourceManager.GetString("StrGold", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrHighLimit() As String
            Get
                Return ResourceManager.GetString("StrHighLimit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrIntegral() As String
            Get
                Return ResourceManager.GetString("StrIntegral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLevel() As String
            Get
                Return ResourceManager.GetString("StrLevel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLock() As String
            Get
                Return ResourceManager.GetString("StrLock", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLockable() As String
            Get
                Return ResourceManager.GetString("StrLockable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLocked() As String
            Get
                Return ResourceManager.GetString("StrLocked", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoggedIn() As String
            Get
                Return ResourceManager.GetString("StrLoggedIn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoggedout() As String
            Get
                Return ResourceManager.GetString("StrLoggedout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLogin() As String
            Get
                Return ResourceManager.GetString("StrLogin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLogout() As String
            Get
                Return ResourceManager.GetString("StrLogout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoopName() As String
            Get
                Return ResourceManager.GetString("StrLoopName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoops() As String
            Get
                Return ResourceManager.GetString("StrLoops", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoopShutDown() As String
            Get
                Return ResourceManager.GetString("StrLoopShutDown", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLoopsSetup() As String
            Get
                Return ResourceManager.GetString("StrLoopsSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrLowLimit() As String
            Get
                Return ResourceManager.GetString("StrLowLimit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrMode() As String
            Get
                Return ResourceManager.GetString("StrMode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrName() As String
            Get
                Return ResourceManager.GetString("StrName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNever() As String
            Get
                Return ResourceManager.GetString("StrNever", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNewProgram() As String
            Get
                Return ResourceManager.GetString("StrNewProgram", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNewSynoptic() As String
            Get
                Return ResourceManager.GetString("StrNewSynoptic", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrNewTrend() As String
            Get
                Return ResourceManager.GetString("StrNewTrend", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrOperator() As String
            Get
                Return ResourceManager.GetString("StrOperator", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrOperatorDescription() As String
            Get
                Return ResourceManager.GetString("StrOperatorDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrOutput() As String
            Get
                Return ResourceManager.GetString("StrOutput", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrPassword() As String
            Get
                Return ResourceManager.GetString("StrPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrPasswordMatch() As String
            Get
                Return ResourceManager.GetString("StrPasswordMatch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrPlatinum() As String
            Get
                Return ResourceManager.GetString("StrPlatinum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrPriviledge() As String
            Get
                Return ResourceManager.GetString("StrPriviledge", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrProgram() As String
            Get
                Return ResourceManager.GetString("StrProgram", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrProgramSetup() As String
            Get
                Return ResourceManager.GetString("StrProgramSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrProportional() As String
            Get
                Return ResourceManager.GetString("StrProportional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrPV() As String
            Get
                Return ResourceManager.GetString("StrPV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrQuality() As String
            Get
                Return ResourceManager.GetString("StrQuality", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrReadOnly() As String
            Get
                Return ResourceManager.GetString("StrReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrRecipe() As String
            Get
                Return ResourceManager.GetString("StrRecipe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrRecipeExists() As String
            Get
                Return ResourceManager.GetString("StrRecipeExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrRecipeInfo() As String
            Get
                Return ResourceManager.GetString("StrRecipeInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrRecipeInformation() As String
            Get
                Return ResourceManager.GetString("StrRecipeInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrRecipeWizard() As String
            Get
                Return ResourceManager.GetString("StrRecipeWizard", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrResetEFT() As String
            Get
                Return ResourceManager.GetString("StrResetEFT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrResetEFTMes() As String
            Get
                Return ResourceManager.GetString("StrResetEFTMes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSecurityDisabled() As String
            Get
                Return ResourceManager.GetString("StrSecurityDisabled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSelectbatchSource() As String
            Get
                Return ResourceManager.GetString("StrSelectbatchSource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSelectGroup() As String
            Get
                Return ResourceManager.GetString("StrSelectGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSelectRecipe() As String
            Get
                Return ResourceManager.GetString("StrSelectRecipe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSelectRecipeSource() As String
            Get
                Return ResourceManager.GetString("StrSelectRecipeSource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSilver() As String
            Get
                Return ResourceManager.GetString("StrSilver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSP() As String
            Get
                Return ResourceManager.GetString("StrSP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSPDEVIATION() As String
            Get
                Return ResourceManager.GetString("StrSPDEVIATION", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSupervisorDescription() As String
            Get
                Return ResourceManager.GetString("StrSupervisorDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSynoptic() As String
            Get
                Return ResourceManager.GetString("StrSynoptic", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrSynopticSetup() As String
            Get
                Return ResourceManager.GetString("StrSynopticSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrTimeStamp() As String
            Get
                Return ResourceManager.GetString("StrTimeStamp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrTotalizer() As String
            Get
                Return ResourceManager.GetString("StrTotalizer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrTrend() As String
            Get
                Return ResourceManager.GetString("StrTrend", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrTrendSetup() As String
            Get
                Return ResourceManager.GetString("StrTrendSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrType() As String
            Get
                Return ResourceManager.GetString("StrType", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUnits() As String
            Get
                Return ResourceManager.GetString("StrUnits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUnLocked() As String
            Get
                Return ResourceManager.GetString("StrUnLocked", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserDefinedEventLog() As String
            Get
                Return ResourceManager.GetString("StrUserDefinedEventLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLockedAlarm() As String
            Get
                Return ResourceManager.GetString("StrUserLockedAlarm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLockedEquip() As String
            Get
                Return ResourceManager.GetString("StrUserLockedEquip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLockedPrgm() As String
            Get
                Return ResourceManager.GetString("StrUserLockedPrgm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLogged() As String
            Get
                Return ResourceManager.GetString("StrUserLogged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLoggedinAlarm() As String
            Get
                Return ResourceManager.GetString("StrUserLoggedinAlarm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLoggedinAlarms() As String
            Get
                Return ResourceManager.GetString("StrUserLoggedinAlarms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLoggedinEquipment() As String
            Get
                Return ResourceManager.GetString("StrUserLoggedinEquipment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLoggedinPrograms() As String
            Get
                Return ResourceManager.GetString("StrUserLoggedinPrograms", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserLoggedOut() As String
            Get
                Return ResourceManager.GetString("StrUserLoggedOut", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserName() As String
            Get
                Return ResourceManager.GetString("StrUserName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserNameExists() As String
            Get
                Return ResourceManager.GetString("StrUserNameExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StrUserNotInGroup() As String
            Get
                Return ResourceManager.GetString("StrUserNotInGroup", resourceCulture)
            End Get
        End Property
    End Class
End Namespace

Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings 自動儲存功能"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShortCut_AutoTrading() As Boolean
            Get
                Return CType(Me("ShortCut_AutoTrading"),Boolean)
            End Get
            Set
                Me("ShortCut_AutoTrading") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_AutoSync() As Boolean
            Get
                Return CType(Me("ShortCut_AutoSync"),Boolean)
            End Get
            Set
                Me("ShortCut_AutoSync") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_TradTimeNotice() As Boolean
            Get
                Return CType(Me("ShortCut_TradTimeNotice"),Boolean)
            End Get
            Set
                Me("ShortCut_TradTimeNotice") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_QtyErrorNotice() As Boolean
            Get
                Return CType(Me("ShortCut_QtyErrorNotice"),Boolean)
            End Get
            Set
                Me("ShortCut_QtyErrorNotice") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_NotDisturb() As Boolean
            Get
                Return CType(Me("ShortCut_NotDisturb"),Boolean)
            End Get
            Set
                Me("ShortCut_NotDisturb") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Login_AutoLogin() As Boolean
            Get
                Return CType(Me("Login_AutoLogin"),Boolean)
            End Get
            Set
                Me("Login_AutoLogin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Login_SaveAccount() As Boolean
            Get
                Return CType(Me("Login_SaveAccount"),Boolean)
            End Get
            Set
                Me("Login_SaveAccount") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Login_ID() As String
            Get
                Return CType(Me("Login_ID"),String)
            End Get
            Set
                Me("Login_ID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Login_PW() As String
            Get
                Return CType(Me("Login_PW"),String)
            End Get
            Set
                Me("Login_PW") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Licens_Type() As String
            Get
                Return CType(Me("Licens_Type"),String)
            End Get
            Set
                Me("Licens_Type") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_StartNotice() As Boolean
            Get
                Return CType(Me("ShortCut_StartNotice"),Boolean)
            End Get
            Set
                Me("ShortCut_StartNotice") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_StopNotice() As Boolean
            Get
                Return CType(Me("ShortCut_StopNotice"),Boolean)
            End Get
            Set
                Me("ShortCut_StopNotice") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Licens_Name() As String
            Get
                Return CType(Me("Licens_Name"),String)
            End Get
            Set
                Me("Licens_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Licens_Phone() As String
            Get
                Return CType(Me("Licens_Phone"),String)
            End Get
            Set
                Me("Licens_Phone") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Licens_Mail() As String
            Get
                Return CType(Me("Licens_Mail"),String)
            End Get
            Set
                Me("Licens_Mail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Licens_Dueday() As String
            Get
                Return CType(Me("Licens_Dueday"),String)
            End Get
            Set
                Me("Licens_Dueday") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Ring_Error_BtnStatus() As Integer
            Get
                Return CType(Me("Ring_Error_BtnStatus"),Integer)
            End Get
            Set
                Me("Ring_Error_BtnStatus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Ring_Deal_BtnStatus() As Integer
            Get
                Return CType(Me("Ring_Deal_BtnStatus"),Integer)
            End Get
            Set
                Me("Ring_Deal_BtnStatus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Ring_Error_Path() As String
            Get
                Return CType(Me("Ring_Error_Path"),String)
            End Get
            Set
                Me("Ring_Error_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Ring_Deal_Path() As String
            Get
                Return CType(Me("Ring_Deal_Path"),String)
            End Get
            Set
                Me("Ring_Deal_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_Ring_Error() As Boolean
            Get
                Return CType(Me("ShortCut_Ring_Error"),Boolean)
            End Get
            Set
                Me("ShortCut_Ring_Error") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_Ring_Deal() As Boolean
            Get
                Return CType(Me("ShortCut_Ring_Deal"),Boolean)
            End Get
            Set
                Me("ShortCut_Ring_Deal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Backup_Once_Name() As String
            Get
                Return CType(Me("Backup_Once_Name"),String)
            End Get
            Set
                Me("Backup_Once_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Backup_Once_Path() As String
            Get
                Return CType(Me("Backup_Once_Path"),String)
            End Get
            Set
                Me("Backup_Once_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Backup_Auto_Path() As String
            Get
                Return CType(Me("Backup_Auto_Path"),String)
            End Get
            Set
                Me("Backup_Auto_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Backup_Auto_Switch() As Boolean
            Get
                Return CType(Me("Backup_Auto_Switch"),Boolean)
            End Get
            Set
                Me("Backup_Auto_Switch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Backup_Auto_Switch2() As Boolean
            Get
                Return CType(Me("Backup_Auto_Switch2"),Boolean)
            End Get
            Set
                Me("Backup_Auto_Switch2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setup_Diagnosis_Switch() As Boolean
            Get
                Return CType(Me("Setup_Diagnosis_Switch"),Boolean)
            End Get
            Set
                Me("Setup_Diagnosis_Switch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Smart_WinMoney_TWD() As String
            Get
                Return CType(Me("Smart_WinMoney_TWD"),String)
            End Get
            Set
                Me("Smart_WinMoney_TWD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Smart_WinMoney_USD() As String
            Get
                Return CType(Me("Smart_WinMoney_USD"),String)
            End Get
            Set
                Me("Smart_WinMoney_USD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Smart_LossMoney_TWD() As String
            Get
                Return CType(Me("Smart_LossMoney_TWD"),String)
            End Get
            Set
                Me("Smart_LossMoney_TWD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Smart_LossMoney_USD() As String
            Get
                Return CType(Me("Smart_LossMoney_USD"),String)
            End Get
            Set
                Me("Smart_LossMoney_USD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("目標金額")>  _
        Public Property Smart_WinTag_TWD() As String
            Get
                Return CType(Me("Smart_WinTag_TWD"),String)
            End Get
            Set
                Me("Smart_WinTag_TWD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("目標金額")>  _
        Public Property Smart_WinTag_USD() As String
            Get
                Return CType(Me("Smart_WinTag_USD"),String)
            End Get
            Set
                Me("Smart_WinTag_USD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("元大")>  _
        Public Property Broker_Name() As String
            Get
                Return CType(Me("Broker_Name"),String)
            End Get
            Set
                Me("Broker_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Broker_Acc() As String
            Get
                Return CType(Me("Broker_Acc"),String)
            End Get
            Set
                Me("Broker_Acc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property Broker_APISeconds() As Integer
            Get
                Return CType(Me("Broker_APISeconds"),Integer)
            End Get
            Set
                Me("Broker_APISeconds") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShortCut_NotDisturb_Holiday() As Boolean
            Get
                Return CType(Me("ShortCut_NotDisturb_Holiday"),Boolean)
            End Get
            Set
                Me("ShortCut_NotDisturb_Holiday") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_Mail() As String
            Get
                Return CType(Me("Apply_Mail"),String)
            End Get
            Set
                Me("Apply_Mail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_Name() As String
            Get
                Return CType(Me("Apply_Name"),String)
            End Get
            Set
                Me("Apply_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_Phone() As String
            Get
                Return CType(Me("Apply_Phone"),String)
            End Get
            Set
                Me("Apply_Phone") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_IP() As String
            Get
                Return CType(Me("Apply_IP"),String)
            End Get
            Set
                Me("Apply_IP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_Port() As String
            Get
                Return CType(Me("Apply_Port"),String)
            End Get
            Set
                Me("Apply_Port") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Apply_Send() As String
            Get
                Return CType(Me("Apply_Send"),String)
            End Get
            Set
                Me("Apply_Send") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TRModule_EasyModel() As Boolean
            Get
                Return CType(Me("TRModule_EasyModel"),Boolean)
            End Get
            Set
                Me("TRModule_EasyModel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_TotalStatus() As Boolean
            Get
                Return CType(Me("ShortCut_TotalStatus"),Boolean)
            End Get
            Set
                Me("ShortCut_TotalStatus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GroupDateHideStatus() As String
            Get
                Return CType(Me("GroupDateHideStatus"),String)
            End Get
            Set
                Me("GroupDateHideStatus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SimulationSwitch() As Boolean
            Get
                Return CType(Me("SimulationSwitch"),Boolean)
            End Get
            Set
                Me("SimulationSwitch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Hide_SimulationSwitch() As Boolean
            Get
                Return CType(Me("Hide_SimulationSwitch"),Boolean)
            End Get
            Set
                Me("Hide_SimulationSwitch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FollowTrading_Output() As String
            Get
                Return CType(Me("FollowTrading_Output"),String)
            End Get
            Set
                Me("FollowTrading_Output") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Switch_OPCopyTradingSwitch() As Boolean
            Get
                Return CType(Me("Switch_OPCopyTradingSwitch"),Boolean)
            End Get
            Set
                Me("Switch_OPCopyTradingSwitch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property OpMultiple() As String
            Get
                Return CType(Me("OpMultiple"),String)
            End Get
            Set
                Me("OpMultiple") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30天")>  _
        Public Property AccDataDay() As String
            Get
                Return CType(Me("AccDataDay"),String)
            End Get
            Set
                Me("AccDataDay") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property AddStrategy_Path() As String
            Get
                Return CType(Me("AddStrategy_Path"),String)
            End Get
            Set
                Me("AddStrategy_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Setup_DLL_Switch() As Boolean
            Get
                Return CType(Me("Setup_DLL_Switch"),Boolean)
            End Get
            Set
                Me("Setup_DLL_Switch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property Setup_Continuous() As Integer
            Get
                Return CType(Me("Setup_Continuous"),Integer)
            End Get
            Set
                Me("Setup_Continuous") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Setup_ContinuousSwitch() As Boolean
            Get
                Return CType(Me("Setup_ContinuousSwitch"),Boolean)
            End Get
            Set
                Me("Setup_ContinuousSwitch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property Setup_ScanTime() As String
            Get
                Return CType(Me("Setup_ScanTime"),String)
            End Get
            Set
                Me("Setup_ScanTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_OpenTime() As Boolean
            Get
                Return CType(Me("ShortCut_OpenTime"),Boolean)
            End Get
            Set
                Me("ShortCut_OpenTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_CloseTime() As Boolean
            Get
                Return CType(Me("ShortCut_CloseTime"),Boolean)
            End Get
            Set
                Me("ShortCut_CloseTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property tradingview_Path() As String
            Get
                Return CType(Me("tradingview_Path"),String)
            End Get
            Set
                Me("tradingview_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("sv1")>  _
        Public Property tradingview_server() As String
            Get
                Return CType(Me("tradingview_server"),String)
            End Get
            Set
                Me("tradingview_server") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property tradingview_usding() As String
            Get
                Return CType(Me("tradingview_usding"),String)
            End Get
            Set
                Me("tradingview_usding") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShortCut_LoginOutNotice() As Boolean
            Get
                Return CType(Me("ShortCut_LoginOutNotice"),Boolean)
            End Get
            Set
                Me("ShortCut_LoginOutNotice") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setup_UseStrategyReader() As Boolean
            Get
                Return CType(Me("Setup_UseStrategyReader"),Boolean)
            End Get
            Set
                Me("Setup_UseStrategyReader") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("YOUR_TELEMETRY_TOKEN")>  _
        Public Property ApTelemetryToken() As String
            Get
                Return CType(Me("ApTelemetryToken"),String)
            End Get
            Set
                Me("ApTelemetryToken") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PengZhengPath() As String
            Get
                Return CType(Me("PengZhengPath"),String)
            End Get
            Set
                Me("PengZhengPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PengZhengPW() As String
            Get
                Return CType(Me("PengZhengPW"),String)
            End Get
            Set
                Me("PengZhengPW") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.FenvoDex.My.MySettings
            Get
                Return Global.FenvoDex.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace

' Moves each broker's API component files between a per-broker folder under the application's API
' directory and the location held in Dir, and closes that broker's API window. SetDLL moves a
' broker's files out of API\<folder>\ into Dir. SetMoveDLL reverses this, moving whichever of
' those files it finds in Dir back into the broker's folder. SetDelFROM closes, and for most
' brokers disposes, the broker's API form. All three select the broker by the same Chinese short
' names, so a broker added to one Select Case needs matching cases and file lists in the others,
' and a name matching no Case does nothing in any of them.
Imports FenvoDex.CTOrders
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Guna.UI2.WinForms
Imports System.Data.SQLite
Imports System.Web

Partial Public Class CTLogin
    Inherits Form

#Region "初始化"
#End Region

#Region "API DLL設定"
    ''' <summary>
    ''' Reverses SetDLL for one broker. For each of that broker's known files it checks whether Dir
    ''' &amp; name exists and, if so, moves it to Application.StartupPath &amp;
    ''' "\API\&lt;folder&gt;\" &amp; name. Files not found are skipped without any message, and any
    ''' value MoveFile returns is discarded. Here Dir is joined straight to the file name with no
    ''' separator added, whereas SetDLL inserts "\" between them.
    ''' </summary>
    Public Sub SetMoveDLL(BrokerName As String)
        Select Case (BrokerName)
            ' 元大 has no component files in either method, so for this name the call does nothing.
            Case "元大"

            Case "群益"
                ' DLLPack keeps its trailing backslash so the file name can be appended directly.
                ' The Capital folder is the same one SetDLL reads from for 群益.
                Dim DLLPack As String = Application.StartupPath & "\API\Capital\"
                ' Testing existence first means only files actually present in Dir are moved. The
                ' eight 群益 names here match the eight that SetDLL moves out, one for one.
                If My.Computer.FileSystem.FileExists(Dir & "CTSecuritiesATL.dll") = True Then
                    Dim dll = Dir & "CTSecuritiesATL.dll"
                    Dim dir2 = DLLPack & "CTSecuritiesATL.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.SKCOMLib.dll") = True Then
                    Dim dll = Dir & "Interop.SKCOMLib.dll"
                    Dim dir2 = DLLPack & "Interop.SKCOMLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "libsolclient_64.dll") = True Then
                    Dim dll = Dir & "libsolclient_64.dll"
                    Dim dir2 = DLLPack & "libsolclient_64.dll"
                    Call MoveFile(dll, dir2)
                End If
                ' SecuCompx64.dll is also listed under 華南. Dir holds a single copy, so the broker
                ' name passed decides which folder receives it; with the other broker's name it is
                ' filed under that broker.
                If My.Computer.FileSystem.FileExists(Dir & "SecuCompx64.dll") = True Then
                    Dim dll = Dir & "SecuCompx64.dll"
                    Dim dir2 = DLLPack & "SecuCompx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKCOM.dll") = True Then
                    Dim dll = Dir & "SKCOM.dll"
                    Dim dir2 = DLLPack & "SKCOM.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKProxyLIB.dll") = True Then
                    Dim dll = Dir & "SKProxyLIB.dll"
                    Dim dir2 = DLLPack & "SKProxyLIB.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKTradeLib.dll") = True Then
                    Dim dll = Dir & "SKTradeLib.dll"
                    Dim dir2 = DLLPack & "SKTradeLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKWebCALib.dll") = True Then
                    Dim dll = Dir & "SKWebCALib.dll"
                    Dim dir2 = DLLPack & "SKWebCALib.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "凱基"
                ' 凱基 uses the KGI folder. Its five files here match the five SetDLL moves out for
                ' this broker.
                Dim DLLPack As String = Application.StartupPath & "\API\KGI\"
                ' ICSharpCode.SharpZipLib.dll is also listed under 統一. As with SecuCompx64.dll,
                ' the one copy in Dir goes to whichever broker's folder is named.
                If My.Computer.FileSystem.FileExists(Dir & "ICSharpCode.SharpZipLib.dll") = True Then
                    Dim dll = Dir & "ICSharpCode.SharpZipLib.dll"
                    Dim dir2 = DLLPack & "ICSharpCode.SharpZipLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.KGICGCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.KGICGCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.KGICGCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Package.dll") = True Then
                    Dim dll = Dir & "Package.dll"
                    Dim dir2 = DLLPack & "Package.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "PushClient.dll") = True Then
                    Dim dll = Dir & "PushClient.dll"
                    Dim dir2 = DLLPack & "PushClient.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "TradeCom.dll") = True Then
                    Dim dll = Dir & "TradeCom.dll"
                    Dim dir2 = DLLPack & "TradeCom.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "康和"
                ' 康和 uses the Concord folder. Its seven files, including both ConcordsCAPIATL.dll
                ' and ConcordsCAPIATLx64.dll, match SetDLL's list.
                Dim DLLPack As String = Application.StartupPath & "\API\Concord\"
                If My.Computer.FileSystem.FileExists(Dir & "Concord.API.Future.Client.dll") = True Then
                    Dim dll = Dir & "Concord.API.Future.Client.dll"
                    Dim dir2 = DLLPack & "Concord.API.Future.Client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Concord.SDK.Logging.dll") = True Then
                    Dim dll = Dir & "Concord.SDK.Logging.dll"
                    Dim dir2 = DLLPack & "Concord.SDK.Logging.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Concord.SDK.Utility.dll") = True Then
                    Dim dll = Dir & "Concord.SDK.Utility.dll"
                    Dim dir2 = DLLPack & "Concord.SDK.Utility.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ConcordsCAPIATL.dll") = True Then
                    Dim dll = Dir & "ConcordsCAPIATL.dll"
                    Dim dir2 = DLLPack & "ConcordsCAPIATL.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ConcordsCAPIATLx64.dll") = True Then
                    Dim dll = Dir & "ConcordsCAPIATLx64.dll"
                    Dim dir2 = DLLPack & "ConcordsCAPIATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.ConcordsCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.ConcordsCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.ConcordsCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "log4net.dll") = True Then
                    Dim dll = Dir & "log4net.dll"
                    Dim dir2 = DLLPack & "log4net.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "華南"
                ' 華南 lists seven files here, while SetDLL moves out only six for this broker.
                Dim DLLPack As String = Application.StartupPath & "\API\Huanan\"
                ' com.ddsc.BI.dll is returned to the Huanan folder if found in Dir, but SetDLL's
                ' 華南 case does not move it out. It is also listed under 統一 below, so any copy in
                ' Dir goes to the folder of whichever broker is named first.
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.BI.dll") = True Then
                    Dim dll = Dir & "com.ddsc.BI.dll"
                    Dim dir2 = DLLPack & "com.ddsc.BI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.core.dll") = True Then
                    Dim dll = Dir & "com.ddsc.core.dll"
                    Dim dir2 = DLLPack & "com.ddsc.core.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.nets.client.dll") = True Then
                    Dim dll = Dir & "com.ddsc.nets.client.dll"
                    Dim dir2 = DLLPack & "com.ddsc.nets.client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.tool.dll") = True Then
                    Dim dll = Dir & "com.ddsc.tool.dll"
                    Dim dir2 = DLLPack & "com.ddsc.tool.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "HNTradeAPI.dll") = True Then
                    Dim dll = Dir & "HNTradeAPI.dll"
                    Dim dir2 = DLLPack & "HNTradeAPI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "HNSecuritiesATLx64.dll") = True Then
                    Dim dll = Dir & "HNSecuritiesATLx64.dll"
                    Dim dir2 = DLLPack & "HNSecuritiesATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SecuCompx64.dll") = True Then
                    Dim dll = Dir & "SecuCompx64.dll"
                    Dim dir2 = DLLPack & "SecuCompx64.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "永豐"
                ' 永豐 uses the SinoPac folder. The check is by exact file name only, so the list
                ' can include non-DLL files.
                Dim DLLPack As String = Application.StartupPath & "\API\SinoPac\"
                If My.Computer.FileSystem.FileExists(Dir & "libns.dll") = True Then
                    Dim dll = Dir & "libns.dll"
                    Dim dir2 = DLLPack & "libns.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "msvcp100.dll") = True Then
                    Dim dll = Dir & "msvcp100.dll"
                    Dim dir2 = DLLPack & "msvcp100.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "msvcr100.dll") = True Then
                    Dim dll = Dir & "msvcr100.dll"
                    Dim dir2 = DLLPack & "msvcr100.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SinoPacSorApiCA.dll") = True Then
                    Dim dll = Dir & "SinoPacSorApiCA.dll"
                    Dim dir2 = DLLPack & "SinoPacSorApiCA.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SorApi.dll") = True Then
                    Dim dll = Dir & "SorApi.dll"
                    Dim dir2 = DLLPack & "SorApi.dll"
                    Call MoveFile(dll, dir2)
                End If
                ' SorApiCS.ini is a configuration file and travels with the DLLs, both here and in
                ' SetDLL.
                If My.Computer.FileSystem.FileExists(Dir & "SorApiCS.ini") = True Then
                    Dim dll = Dir & "SorApiCS.ini"
                    Dim dir2 = DLLPack & "SorApiCS.ini"
                    Call MoveFile(dll, dir2)
                End If
            Case "統一"
                ' 統一 uses the PFCF folder and lists nine files, one more than SetDLL moves out for
                ' it.
                Dim DLLPack As String = Application.StartupPath & "\API\PFCF\"
                If My.Computer.FileSystem.FileExists(Dir & "SQuotaAPI.dll") = True Then
                    Dim dll = Dir & "SQuotaAPI.dll"
                    Dim dir2 = DLLPack & "SQuotaAPI.dll"
                    Call MoveFile(dll, dir2)
                End If

                If My.Computer.FileSystem.FileExists(Dir & "RabbitMQ.Client.dll") = True Then
                    Dim dll = Dir & "RabbitMQ.Client.dll"
                    Dim dir2 = DLLPack & "RabbitMQ.Client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "PFCFAPI.dll") = True Then
                    Dim dll = Dir & "PFCFAPI.dll"
                    Dim dir2 = DLLPack & "PFCFAPI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "pfcf.trade.dll") = True Then
                    Dim dll = Dir & "pfcf.trade.dll"
                    Dim dir2 = DLLPack & "pfcf.trade.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "pfcf.tool.dll") = True Then
                    Dim dll = Dir & "pfcf.tool.dll"
                    Dim dir2 = DLLPack & "pfcf.tool.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.FSCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.FSCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.FSCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ICSharpCode.SharpZipLib.dll") = True Then
                    Dim dll = Dir & "ICSharpCode.SharpZipLib.dll"
                    Dim dir2 = DLLPack & "ICSharpCode.SharpZipLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                ' com.ddsc.BI.dll is moved back here if present, though SetDLL's 統一 case does not
                ' move it out. The same name appears under 華南.
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.BI.dll") = True Then
                    Dim dll = Dir & "com.ddsc.BI.dll"
                    Dim dir2 = DLLPack & "com.ddsc.BI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "CGCAPIDll64.dll") = True Then
                    Dim dll = Dir & "CGCAPIDll64.dll"
                    Dim dir2 = DLLPack & "CGCAPIDll64.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "富邦"
                ' 富邦 has two files, fubon.dll and FubonNeo.dll, in the FubonNeo folder.
                Dim DLLPack As String = Application.StartupPath & "\API\FubonNeo\"
                If My.Computer.FileSystem.FileExists(Dir & "fubon.dll") = True Then
                    Dim dll = Dir & "fubon.dll"
                    Dim dir2 = DLLPack & "fubon.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "FubonNeo.dll") = True Then
                    Dim dll = Dir & "FubonNeo.dll"
                    Dim dir2 = DLLPack & "FubonNeo.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "國票"
                ' 國票 uses the ZALREREX folder, the same name that appears in API_ZALREREX and in
                ' the ZALREREXClose parameter of SetDelFROM.
                Dim DLLPack As String = Application.StartupPath & "\API\ZALREREX\"
                If My.Computer.FileSystem.FileExists(Dir & "StarWaveOCXAPI_64.dll") = True Then
                    Dim dll = Dir & "StarWaveOCXAPI_64.dll"
                    Dim dir2 = DLLPack & "StarWaveOCXAPI_64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "WLSecuritiesATLx64.dll") = True Then
                    Dim dll = Dir & "WLSecuritiesATLx64.dll"
                    Dim dir2 = DLLPack & "WLSecuritiesATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Closes the API form of the named broker. The whole Select runs inside a Try with an empty
    ''' Catch, so any exception from Close or Dispose is swallowed and the caller gets no indication
    ''' of it. For 元大, 永豐 and 富邦 the form is closed but not explicitly disposed. For 群益 nothing is
    ''' done at all.
    ''' </summary>
    Public Sub SetDelFROM(BrokerName As String, Optional ZALREREXClose As Boolean = True)
        Try
            Select Case (BrokerName)
                Case "元大"
                    API_Yuanta.Close()
                Case "華南"
                    ' Only 華南 first checks Application.OpenForms for an open form of type
                    ' API_Huanan. When none is open, Close and Dispose are skipped. Every other
                    ' broker calls Close unconditionally.
                    If Application.OpenForms().OfType(Of API_Huanan).Any Then
                        API_Huanan.Close()
                        API_Huanan.Dispose()
                    End If
                Case "群益"

                Case "凱基"
                    ' Dispose runs only if Close returns normally. If Close throws, control jumps
                    ' to the empty Catch and Dispose is skipped.
                    API_KGI.Close()
                    API_KGI.Dispose()
                Case "康和"
                    ' Same Close-then-Dispose pair as 凱基. A failure in Close leaves the form
                    ' undisposed with no error raised.
                    API_Concord.Close()
                    API_Concord.Dispose()
                Case "永豐"
                    ' 永豐 is only closed, like 元大 and 富邦.
                    API_SinoPac.Close()
                Case "統一"
                    ' 統一 is closed and then disposed, in that order.
                    API_PFCF.Close()
                    API_PFCF.Dispose()
                Case "富邦"
                    API_FubonNeo.Close()
                Case "國票"
                    ' The 國票 window is left open unless the caller passes True. Every other broker
                    ' ignores ZALREREXClose.
                    If ZALREREXClose = True Then
                        ' Because the parameter defaults to True, a caller that omits it closes
                        ' and disposes the 國票 form just as for 凱基 or 康和.
                        API_ZALREREX.Close()
                        API_ZALREREX.Dispose()
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves each of the broker's files from Application.StartupPath &amp; "\API\&lt;folder&gt;\"
    ''' into Dir, with "\" inserted before every file name. Unlike SetMoveDLL, it makes no existence
    ''' check before each call and discards any value MoveFile returns, so a file already absent
    ''' from the folder is simply attempted.
    ''' </summary>
    Public Sub SetDLL(BorkerName As String)
        ' kernel32 的 MoveFile 只在 Windows 上有；其他系統沒有券商元件要搬，略過。
        Try
        ' The Try wraps the whole Select, so the first DllNotFoundException ends every remaining
        ' move for that broker. Any other exception type is not caught and reaches the caller.
        Select Case (BorkerName)
            Case "元大"

            Case "群益"
                ' Eight 群益 files, with the same names and order as the 群益 block in SetMoveDLL, so
                ' that method can later find and return each one.
                Dim DLLPack As String = Application.StartupPath & "\API\Capital\"
                Call MoveFile(DLLPack & "\CTSecuritiesATL.dll", Dir & "\CTSecuritiesATL.dll")
                Call MoveFile(DLLPack & "\Interop.SKCOMLib.dll", Dir & "\Interop.SKCOMLib.dll")
                Call MoveFile(DLLPack & "\libsolclient_64.dll", Dir & "\libsolclient_64.dll")
                ' 華南 moves its own SecuCompx64.dll to this same path in Dir, so the two brokers
                ' share one location for that file.
                Call MoveFile(DLLPack & "\SecuCompx64.dll", Dir & "\SecuCompx64.dll")
                Call MoveFile(DLLPack & "\SKCOM.dll", Dir & "\SKCOM.dll")
                Call MoveFile(DLLPack & "\SKProxyLIB.dll", Dir & "\SKProxyLIB.dll")
                Call MoveFile(DLLPack & "\SKTradeLib.dll", Dir & "\SKTradeLib.dll")
                Call MoveFile(DLLPack & "\SKWebCALib.dll", Dir & "\SKWebCALib.dll")
            Case "凱基"
                ' Five 凱基 files. ICSharpCode.SharpZipLib.dll goes to the same Dir path that 統一
                ' uses for its copy.
                Dim DLLPack As String = Application.StartupPath & "\API\KGI\"
                Call MoveFile(DLLPack & "\ICSharpCode.SharpZipLib.dll", Dir & "\ICSharpCode.SharpZipLib.dll")
                Call MoveFile(DLLPack & "\Interop.KGICGCAPIATLLib.dll", Dir & "\Interop.KGICGCAPIATLLib.dll")
                Call MoveFile(DLLPack & "\Package.dll", Dir & "\Package.dll")
                Call MoveFile(DLLPack & "\PushClient.dll", Dir & "\PushClient.dll")
                Call MoveFile(DLLPack & "\TradeCom.dll", Dir & "\TradeCom.dll")
            Case "康和"
                ' Seven 康和 files, matching SetMoveDLL's 康和 list.
                Dim DLLPack As String = Application.StartupPath & "\API\Concord\"
                Call MoveFile(DLLPack & "\Concord.API.Future.Client.dll", Dir & "\Concord.API.Future.Client.dll")
                Call MoveFile(DLLPack & "\Concord.SDK.Logging.dll", Dir & "\Concord.SDK.Logging.dll")
                Call MoveFile(DLLPack & "\Concord.SDK.Utility.dll", Dir & "\Concord.SDK.Utility.dll")
                Call MoveFile(DLLPack & "\ConcordsCAPIATL.dll", Dir & "\ConcordsCAPIATL.dll")
                Call MoveFile(DLLPack & "\ConcordsCAPIATLx64.dll", Dir & "\ConcordsCAPIATLx64.dll")
                Call MoveFile(DLLPack & "\Interop.ConcordsCAPIATLLib.dll", Dir & "\Interop.ConcordsCAPIATLLib.dll")
                Call MoveFile(DLLPack & "\log4net.dll", Dir & "\log4net.dll")
            Case "華南"
                ' Six 華南 files. com.ddsc.BI.dll, which SetMoveDLL will return to the Huanan folder
                ' if it finds it, is not moved out here.
                Dim DLLPack As String = Application.StartupPath & "\API\Huanan\"
                Call MoveFile(DLLPack & "\com.ddsc.core.dll", Dir & "\com.ddsc.core.dll")
                Call MoveFile(DLLPack & "\com.ddsc.nets.client.dll", Dir & "\com.ddsc.nets.client.dll")
                Call MoveFile(DLLPack & "\com.ddsc.tool.dll", Dir & "\com.ddsc.tool.dll")
                Call MoveFile(DLLPack & "\HNTradeAPI.dll", Dir & "\HNTradeAPI.dll")
                Call MoveFile(DLLPack & "\HNSecuritiesATLx64.dll", Dir & "\HNSecuritiesATLx64.dll")
                Call MoveFile(DLLPack & "\SecuCompx64.dll", Dir & "\SecuCompx64.dll")
            Case "永豐"
                ' Six 永豐 entries, including the SorApiCS.ini configuration file.
                Dim DLLPack As String = Application.StartupPath & "\API\SinoPac\"
                Call MoveFile(DLLPack & "\libns.dll", Dir & "\libns.dll")
                Call MoveFile(DLLPack & "\msvcp100.dll", Dir & "\msvcp100.dll")
                Call MoveFile(DLLPack & "\msvcr100.dll", Dir & "\msvcr100.dll")
                Call MoveFile(DLLPack & "\SinoPacSorApiCA.dll", Dir & "\SinoPacSorApiCA.dll")
                Call MoveFile(DLLPack & "\SorApi.dll", Dir & "\SorApi.dll")
                Call MoveFile(DLLPack & "\SorApiCS.ini", Dir & "\SorApiCS.ini")

            Case "統一"
                ' Eight 統一 files. com.ddsc.BI.dll, listed in SetMoveDLL's 統一 case, is not among
                ' them.
                Dim DLLPack As String = Application.StartupPath & "\API\PFCF\"
                Call MoveFile(DLLPack & "\SQuotaAPI.dll", Dir & "\SQuotaAPI.dll")
                Call MoveFile(DLLPack & "\RabbitMQ.Client.dll", Dir & "\RabbitMQ.Client.dll")
                Call MoveFile(DLLPack & "\PFCFAPI.dll", Dir & "\PFCFAPI.dll")
                Call MoveFile(DLLPack & "\pfcf.trade.dll", Dir & "\pfcf.trade.dll")
                Call MoveFile(DLLPack & "\pfcf.tool.dll", Dir & "\pfcf.tool.dll")
                Call MoveFile(DLLPack & "\Interop.FSCAPIATLLib.dll", Dir & "\Interop.FSCAPIATLLib.dll")
                ' This is the same destination path as 凱基's copy of this file in Dir.
                Call MoveFile(DLLPack & "\ICSharpCode.SharpZipLib.dll", Dir & "\ICSharpCode.SharpZipLib.dll")
                Call MoveFile(DLLPack & "\CGCAPIDll64.dll", Dir & "\CGCAPIDll64.dll")
            Case "富邦"
                ' 富邦 needs only fubon.dll and FubonNeo.dll.
                Dim DLLPack As String = Application.StartupPath & "\API\FubonNeo\"
                Call MoveFile(DLLPack & "\fubon.dll", Dir & "\fubon.dll")
                Call MoveFile(DLLPack & "\FubonNeo.dll", Dir & "\FubonNeo.dll")
            Case "國票"
                ' 國票 moves two files from the ZALREREX folder, matching SetMoveDLL's 國票 list.
                Dim DLLPack As String = Application.StartupPath & "\API\ZALREREX\"
                Call MoveFile(DLLPack & "\StarWaveOCXAPI_64.dll", Dir & "\StarWaveOCXAPI_64.dll")
                Call MoveFile(DLLPack & "\WLSecuritiesATLx64.dll", Dir & "\WLSecuritiesATLx64.dll")

        End Select
        Catch ex As DllNotFoundException
        End Try
    End Sub
#End Region
End Class

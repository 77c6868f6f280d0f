' Builds the in-memory DataTables the notification form uses. It loads the Notify settings table
' from an XML file in the startup folder, and creates empty message, send-list and quantity-check
' tables. dt_Notify rows are handed to SetCreateNotify_backImge either all at once or one per
' timer tick. SetCreateNotify_INI and the timer read dt_Notify, so it needs to be built first.
Imports System.Net.Http
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json

Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form

    Sub SetNotifyTable()
    '----- 設定資料庫結構 -----
        Try
            ' The columns are defined before ReadXml so that the file's values load into these
            ' typed columns. The primary key makes 序號 unique.
            dt_Notify = New DataTable("Notify")
            With dt_Notify
                .Columns.Add("序號", Type.GetType("System.String"))
                .Columns.Add("ONOFF", Type.GetType("System.Boolean"))
                .Columns.Add("APP", Type.GetType("System.String"))
                .Columns.Add("NickName", Type.GetType("System.String"))
                .Columns.Add("TokenID", Type.GetType("System.String"))
                .Columns.Add("ChatID", Type.GetType("System.String"))
                .Columns.Add("系統", Type.GetType("System.Boolean"))
                .Columns.Add("訊號", Type.GetType("System.Boolean"))
                .Columns.Add("成交", Type.GetType("System.Boolean"))
                .Columns.Add("委託", Type.GetType("System.Boolean"))
                .Columns.Add("異常", Type.GetType("System.Boolean"))
                .PrimaryKey = {.Columns("序號")}
            End With

            ' A missing file leaves dt_Notify empty but with its schema in place.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_Notify) = True Then
                dt_Notify.ReadXml(Application.StartupPath & "/DB/" & TextXML_Notify)
                For Each existingDataRow As DataRow In dt_Notify.Rows
                    ' A null TokenID becomes an empty string before it is passed to
                    ' NotifySecretStore.Unprotect. The returned value replaces the stored one in
                    ' memory only.
                    Dim secretValue As String = If(existingDataRow.IsNull("TokenID"), String.Empty, CStr(existingDataRow("TokenID")))
                    existingDataRow("TokenID") = NotifySecretStore.Unprotect(secretValue)
                Next
            End If

        Catch ex As Exception
            ' Any exception here is logged under 異常. dt_Notify keeps whatever rows were loaded
            ' before the failure.
            CTTrading.Log_Add("異常", "初始化簡訊推播元件，" & ex.Message, True, True)
        Finally
            ' These three tables are created whether or not loading succeeds. A failed ReadXml,
            ' such as a duplicate 序號, is logged in the Catch first.
            SetNotifyTable_MsgCenter()
            SetNotifyTable_SendList()
            SetCheckQtyTable()
        End Try
    End Sub

    Sub SetNotifyTable_MsgCenter()
    '----- 準備資料庫結構 -----
        dt_Msg = New DataTable("Msg")
        With dt_Msg
            .Columns.Add("推播訊息", Type.GetType("System.String"))
        End With
    End Sub

    Sub SetNotifyTable_SendList()
    '----- 準備資料庫結構 -----
        dt_List = New DataTable("List")
        With dt_List
            .Columns.Add("APP", Type.GetType("System.String"))
            .Columns.Add("NickName", Type.GetType("System.String"))
            .Columns.Add("TokenID", Type.GetType("System.String"))
            .Columns.Add("ChatID", Type.GetType("System.String"))
            .Columns.Add("Type", Type.GetType("System.String"))
            .Columns.Add("Msg", Type.GetType("System.String"))
            .Columns.Add("已傳送", Type.GetType("System.String"))
        End With

    End Sub


    Sub SetCheckQtyTable()
    '----- 準備資料庫結構 -----
        dt_CheckQty = New DataTable("CheckQty")
        With dt_CheckQty
            .Columns.Add("Symb", Type.GetType("System.String"))
            .Columns.Add("Msg", Type.GetType("System.String"))
            .PrimaryKey = {.Columns("Symb")}
        End With
    End Sub

    ''' <summary>
    ''' Returns the first non-blank, trimmed NickName in row order. A DBNull value converts to an
    ''' empty string and is skipped. It returns an empty string when there is no table, no such
    ''' column, no matching row, or any error.
    ''' </summary>
    Function GetNickName() As String
        Dim nickName As String = ""
        Try
            If dt_Notify IsNot Nothing AndAlso dt_Notify.Columns.Contains("NickName") Then
                For Each dr As DataRow In dt_Notify.Rows
                    Dim value As String = Convert.ToString(dr("NickName")).Trim()
                    If Not String.IsNullOrEmpty(value) Then
                        nickName = value
                        Exit For
                    End If
                Next
            End If
            Return nickName
        Catch ex As Exception
            Return nickName
        End Try
    End Function

    Sub SetCreateNotify_INI()
        ' Select() with no filter returns all rows, and each is passed in order.
        Dim notifies = dt_Notify.Select()
        For i As Integer = 0 To notifies.Count - 1
            SetCreateNotify_backImge(notifies(i))
        Next
    End Sub

    Private Sub Timer_NotifyCount_Tick(sender As Object, e As EventArgs) Handles Timer_NotifyCount.Tick
    '----- 內容 -----
        Select Case NotifyCount < 0
            Case True
                Timer_NotifyCount.Stop()
            Case False
                SetCreateNotify_backImge(dt_Notify.Select()(NotifyCount))
                NotifyCount -= 1
        End Select
    End Sub

End Class

''' <summary>
''' Form that lets the user pick one of eight broker tiles and hands the choice back to CTLogin.
''' SetSelectBroker marks the tile matching a broker name, and each tile's CheckedChanged event
''' turns its shadow on or off to match. Clicking a tile hides this form, shows CTLogin and passes
''' it the broker string for that tile. The close button returns to CTLogin without passing
''' anything.
''' </summary>
Public Class SelectBroker
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams
            ' &H20000 is the Win32 CS_DROPSHADOW class style. It is added to any class
            ' styles the base form set.
            params.ClassStyle = params.ClassStyle Or &H20000
            Return params
        End Get
    End Property
    Private Sub Btn_Sor_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_Concord.CheckedChanged, Btn_YuanFu.CheckedChanged, Btn_Sor.CheckedChanged, Btn_Captial.CheckedChanged, Btn_huana.CheckedChanged, Btn_KGI.CheckedChanged, Btn_tongyi.CheckedChanged, Btn_FubonNeo.CheckedChanged
        ' The handler is wired only to the eight tiles, so the cast holds for every sender it
        ' receives.
        Dim radioButton As Guna.UI2.WinForms.Guna2TileButton = CType(sender, Guna.UI2.WinForms.Guna2TileButton)
        ApplyButtonShadow(radioButton)
    End Sub

    Public Sub ApplyButtonShadow(ByVal button As Guna.UI2.WinForms.Guna2TileButton)
        ' The shadow follows Checked both ways, so a tile that is unchecked also loses its shadow.
        button.ShadowDecoration.Enabled = button.Checked
    End Sub
    Public Sub SetSelectBroker(ByVal name As String)
        ' Define the mapping dictionary
        Dim buttonMapping As New Dictionary(Of String, Guna.UI2.WinForms.Guna2Button) From {
           {"元大", Btn_YuanFu},
           {"統一", Btn_tongyi},
           {"群益", Btn_Captial},
           {"華南", Btn_huana},
           {"康和", Btn_Concord},
           {"永豐", Btn_Sor},
           {"凱基", Btn_KGI},
           {"富邦", Btn_FubonNeo}
       }

        ' Turn off checked state for all buttons
        For Each button In buttonMapping.Values
            ' Clearing every tile first keeps at most one checked. A name missing from the map
            ' leaves all eight unchecked.
            button.Checked = False
        Next

        ' Turn on the checked state for the selected button
        If buttonMapping.ContainsKey(name) Then
            buttonMapping(name).Checked = True
        End If
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Hide()
        ' Hide keeps this form instance and its checked tiles for the next time it is shown.
        CTLogin.Show()
    End Sub

    Private Sub Btn_Broker_Click(sender As Object, e As EventArgs) Handles Btn_Concord.Click, Btn_YuanFu.Click, Btn_Sor.Click, Btn_KGI.Click, Btn_huana.Click, Btn_tongyi.Click, Btn_Captial.Click, Btn_FubonNeo.Click
        Dim clickedButton As Guna.UI2.WinForms.Guna2TileButton = CType(sender, Guna.UI2.WinForms.Guna2TileButton)

        ' 使用字典來映射按鈕的Name屬性到相應的brokerName值
        Dim buttonNames As New Dictionary(Of String, String) From {
           {"Btn_YuanFu", "台新"},
           {"Btn_tongyi", "統一"},
           {"Btn_Captial", "群益"},
           {"Btn_huana", "華南"},
           {"Btn_Concord", "康和"},
           {"Btn_Sor", "永豐"},
           {"Btn_KGI", "凱基"},
           {"Btn_FubonNeo", "富邦"}
       }
        ' A tile that is not in the mapping passes "台新".
        Dim brokerName As String = If(buttonNames.ContainsKey(clickedButton.Name), buttonNames(clickedButton.Name), "台新")


        Me.Hide()
        CTLogin.Show()
        ' The lookup goes by the control's Name property, so renaming a tile in the designer sends
        ' the fallback string.
        CTLogin.SetBroker(brokerName)
    End Sub


End Class

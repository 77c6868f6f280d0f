' Builds one notification-account card from a DataRow and adds it to FlowLayoutPanel_Notify. The
' card holds app choice buttons (Line or TG), a rating star, three text boxes with caption labels,
' a hidden error strip, five toggle tiles for notice types, an on/off bar and a delete button.
' Initial values come from the row, and much of the wording depends on whether APP equals "TG".
' Every named control gets the row's 序號 value as a suffix, so two cards only have distinct names
' if 序號 is unique. User actions go to the shared handlers SetClick_APP, StartValueChanged,
' SetClick_TB, SetClick_NoticeItem, SetClick_UseSwitch and SetDelAccount.
Imports System.Net.Mail
Imports WebSocket4Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports MasterFutTradeAPI.CSharp
Imports Telegram.Bot
Imports MLFutureWS.FutureSSO
Imports System.Drawing.Drawing2D

Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expects DR to have the columns 序號, APP, NickName, TokenID, ChatID, 系統, 訊號, 成交, 委託, 異常 and
    ''' ONOFF. Values are read through late-bound Object access, so the flag columns must convert to
    ''' Boolean and the text columns to String. Calling it again for the same row adds a second card
    ''' whose control names match the first card's names.
    ''' </summary>
    Public Sub SetCreateNotify_backImge(DR As DataRow)
        ' All controls are created up front as locals. After this method ends they are reachable
        ' only through the control tree and their Name strings.
        Dim PN As New Guna.UI2.WinForms.Guna2Panel
        Dim Noticeline_Circle As New Guna.UI2.WinForms.Guna2CircleButton
        Dim TG_Circle As New Guna.UI2.WinForms.Guna2CircleButton
        Dim Start_Rating As New Guna.UI2.WinForms.Guna2RatingStar
        Dim NickName_TB As New Guna.UI2.WinForms.Guna2TextBox
        Dim TokenID_TB As New Guna.UI2.WinForms.Guna2TextBox
        Dim ChatID_TB As New Guna.UI2.WinForms.Guna2TextBox
        Dim NickName_Lab As New Guna.UI2.WinForms.Guna2HtmlLabel
        Dim TokenID_Lab As New Guna.UI2.WinForms.Guna2HtmlLabel
        Dim ChatID_Lab As New Guna.UI2.WinForms.Guna2HtmlLabel
        Dim LineSeparator As New Guna.UI2.WinForms.Guna2Separator
        Dim ErrorPnCover As New Guna.UI2.WinForms.Guna2Panel
        Dim ErrorDelBtn As New Guna.UI2.WinForms.Guna2ImageButton
        Dim ErrorLab As New Guna.UI2.WinForms.Guna2HtmlLabel
        Dim AllItemPn As New Guna.UI2.WinForms.Guna2Panel
        Dim System_btn As Guna.UI2.WinForms.Guna2TileButton = New Guna.UI2.WinForms.Guna2TileButton()
        Dim Signal_btn As Guna.UI2.WinForms.Guna2TileButton = New Guna.UI2.WinForms.Guna2TileButton()
        Dim Deal_btn As Guna.UI2.WinForms.Guna2TileButton = New Guna.UI2.WinForms.Guna2TileButton()
        Dim Trust_btn As Guna.UI2.WinForms.Guna2TileButton = New Guna.UI2.WinForms.Guna2TileButton()
        Dim Error_btn As Guna.UI2.WinForms.Guna2TileButton = New Guna.UI2.WinForms.Guna2TileButton()
        Dim OnOff_swh As New Guna.UI2.WinForms.Guna2Button()
        Dim Delete_btn As New Guna.UI2.WinForms.Guna2Button()
        '最外層容器
        With PN
            ' The outer panel is 332×419. Every child Location below is relative to this panel or
            ' to one of its inner panels, so moving a child means checking it against these
            ' bounds.
            .Name = "NotifyPn_" & DR("序號")
            .Width = 332
            .Height = 419
            .BorderRadius = 22
            .FillColor = Color.Transparent
            .Margin = New Padding(0, 0, 0, 0)
            ' The card frame comes from the Zoom-scaled pnNotify image. The panel fill is
            ' transparent, so that image is what the user sees behind the children.
            .BackgroundImage = My.Resources.pnNotify
            .BackgroundImageLayout = ImageLayout.Zoom
        End With
        '最外層
        FlowLayoutPanel_Notify.Controls.AddRange(New Control() {PN})

        ' The Line choice button is a 48×48 toggle at x=125. The TG button at x=158 starts inside
        ' its width (125+48=173), so the two overlap by 15 px. Noticeline_Circle comes first in
        ' the final AddRange, so it is drawn on top in the overlap.
        With Noticeline_Circle
            .Name = "NotifyLineBtn_" & DR("序號")
            .Width = 48
            .Height = 48
            .Location = New Point(125, 31)
            .FillColor = System.Drawing.Color.Transparent
            .CheckedState.FillColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .HoverState.Image = My.Resources.Resources.Google_Plus_48_y2
            .PressedColor = Color.Transparent
            .Image = My.Resources.Resources.Google_Plus_48_g2
            .ImageSize = New Point(48, 48)
            .CheckedState.Image = My.Resources.Resources.Google_Plus_48_y2
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .UseTransparentBackground = True
            .BringToFront()
            ' Checked only when APP is exactly "Line". Because APP holds one value, at most one of
            ' the two app buttons starts checked, and neither does for any other value.
            .Checked = If(DR("APP") = "Line", True, False)
            .Cursor = Cursors.Hand
            ' Both app buttons share SetClick_APP, so that handler has to tell them apart by
            ' sender.
            AddHandler .Click, AddressOf SetClick_APP
        End With

        With TG_Circle
            .Name = "NotifyTGBtn_" & DR("序號")
            .Width = 48
            .Height = 48
            .Location = New Point(158, 31)
            .FillColor = System.Drawing.Color.Transparent
            .CheckedState.FillColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .HoverState.Image = My.Resources.Resources.telegram_fill_48_y
            .PressedColor = System.Drawing.Color.Transparent
            .Image = My.Resources.Resources.telegram_fill_48_g
            .ImageSize = New Point(48, 48)
            .CheckedState.Image = My.Resources.Resources.telegram_fill_48_y
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .UseTransparentBackground = True
            ' Same rule as the Line button with "TG". A row whose APP is "TG" gets TG-style
            ' wording in the token and chat fields below. Every other APP value, "Line" included,
            ' gets the Gmail wording.
            .Checked = If(DR("APP") = "TG", True, False)
            .Cursor = Cursors.Hand
            AddHandler .Click, AddressOf SetClick_APP
        End With

        With Start_Rating
            .Name = "NotifyStart_" & DR("序號")
            .Width = 85
            .Height = 14
            .Location = New Point(120, 83)
            .RatingColor = Color.FromArgb(251, 140, 0)
            .BackColor = Color.Transparent
            ' The rating always starts at 5 whatever the row holds. Changes are routed through the
            ' Click event, not a value-changed event.
            .Value = 5
            AddHandler .Click, AddressOf StartValueChanged
        End With

        ' All three text boxes share the same 293×46 style at x=16. They are stacked at y=108, 171
        ' and 233, roughly 62 px apart.
        With NickName_TB
            .Name = "NotifyNickName_" & DR("序號")
            ' The nickname is loaded from the row before the TextChanged handler is attached. So
            ' filling the box here does not fire SetClick_TB.
            .Text = DR("NickName")
            .AutoSize = True
            .PlaceholderText = "請輸入推播帳號暱稱"
            .PlaceholderForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(241, 245, 254)
            .BorderColor = Color.FromArgb(99, 108, 122)
            .BorderRadius = 6
            .BorderThickness = 1
            .FocusedState.BorderColor = Color.FromArgb(35, 48, 68)
            .FocusedState.ForeColor = Color.Black
            .HoverState.BorderColor = Color.FromArgb(35, 48, 68)
            .ShadowDecoration.BorderRadius = 6
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            .Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold)
            .ForeColor = System.Drawing.Color.Black
            .TextAlign = HorizontalAlignment.Left
            .TextOffset = New System.Drawing.Point(5, 0)
            .Width = 293
            .Height = 46
            .Location = New System.Drawing.Point(16, 108)
            ' All three text boxes report edits to the same SetClick_TB handler. The suffix of
            ' sender's Name is what separates card and field.
            AddHandler .TextChanged, AddressOf SetClick_TB
        End With

        ' The caption sits at y=99 with height 18, so it overlaps the top border of the text box
        ' at y=108. Its fill matches the box fill (241,245,254), which makes it look like a
        ' caption set into the border. It has no Name, unlike the token and chat labels.
        With NickName_Lab
            .Text = "暱稱(選填)"
            ' AutoSize is off, so the fixed width of 64 must fit the caption text.
            .AutoSize = False
            .ForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.FromArgb(241, 245, 254)
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopLeft
            .IsSelectionEnabled = False
            .Width = 64
            .Height = 18
            .Location = New Point(30, 99)
            .BringToFront()
        End With

        'TokenID
        With TokenID_TB
            ' The token box is filled from TokenID before its handler is attached, for the same
            ' reason as the nickname box.
            .Name = "NotifyToken_" & DR("序號")
            .Text = DR("TokenID")
            .AutoSize = True
            ' For "TG" this box asks for a token ID. For any other app it asks for a Gmail app
            ' password.
            .PlaceholderText = If(DR("APP") = "TG", "請輸入Token ID", "輸入Gmail應用程式密碼")
            .PlaceholderForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(241, 245, 254)
            .BorderColor = Color.FromArgb(99, 108, 122)
            .BorderRadius = 6
            .BorderThickness = 1
            .FocusedState.BorderColor = Color.FromArgb(35, 48, 68)
            .FocusedState.ForeColor = Color.Black
            .HoverState.BorderColor = Color.FromArgb(35, 48, 68)
            .ShadowDecoration.BorderRadius = 6
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            .Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold)
            .ForeColor = System.Drawing.Color.Black
            .TextAlign = HorizontalAlignment.Left
            .TextOffset = New System.Drawing.Point(5, 0)
            .Width = 293
            .Height = 46
            .Location = New System.Drawing.Point(16, 171)
            ' IME is disabled for the token and chat fields so IDs, passwords and addresses are
            ' typed directly. The nickname box keeps IME so Chinese can be entered.
            .ImeMode = Windows.Forms.ImeMode.Disable
            AddHandler .TextChanged, AddressOf SetClick_TB
        End With

        With TokenID_Lab
            .Name = "NotifyTokenIDLab_" & DR("序號")
            ' The caption follows the same TG-or-Gmail split as the placeholder. The asterisk
            ' marks the field as required, while the nickname caption says it is optional.
            .Text = If(DR("APP") = "TG", "Token ID*", "輸入Gmail應用程式密碼*")
            .AutoSize = False
            .ForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.FromArgb(241, 245, 254)
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopLeft
            .IsSelectionEnabled = False
            ' AutoSize is off, so the width is set by hand to fit each caption. It is 69 px for
            ' "Token ID*" and 140 px for the longer Gmail password caption.
            .Width = If(DR("APP") = "TG", 69, 140)
            .Height = 18
            .Location = New Point(30, 162)
            .BringToFront()
        End With

        '--------------------------------------------------------------------------------------------------------------
        With ChatID_TB
            ' The chat box is loaded from ChatID. For non-TG apps it holds a Gmail address.
            .Name = "NotifyChat_" & DR("序號")
            .Text = DR("ChatID")
            .Visible = True
            .AutoSize = True
            ' The placeholder asks for a Chat ID when APP is "TG" and for a Gmail address
            ' otherwise.
            .PlaceholderText = If(DR("APP") = "TG", "輸入Chat ID", "輸入Gmail信箱")
            .PlaceholderForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(241, 245, 254)
            .BorderColor = Color.FromArgb(99, 108, 122)
            .BorderRadius = 6
            .BorderThickness = 1
            .FocusedState.BorderColor = Color.FromArgb(35, 48, 68)
            .FocusedState.ForeColor = Color.Black
            .HoverState.BorderColor = Color.FromArgb(35, 48, 68)
            .ShadowDecoration.BorderRadius = 6
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            .Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold)
            .ForeColor = System.Drawing.Color.Black
            .TextAlign = HorizontalAlignment.Left
            .TextOffset = New System.Drawing.Point(5, 0)
            .Width = 293
            .Height = 46
            .Location = New System.Drawing.Point(16, 233)
            .ImeMode = Windows.Forms.ImeMode.Disable
            AddHandler .TextChanged, AddressOf SetClick_TB
        End With

        With ChatID_Lab
            .Name = "NotifyChatLab_" & DR("序號")
            ' This caption gets a Name, so code can locate it and its width by the row suffix if
            ' the app choice changes its wording.
            .Text = If(DR("APP") = "TG", "Chat ID*", "Gmail信箱*")
            .Visible = True
            .AutoSize = False
            .ForeColor = Color.FromArgb(135, 141, 150)
            .BackColor = Color.FromArgb(241, 245, 254)
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopLeft
            .IsSelectionEnabled = False
            ' The width is 58 px for "Chat ID*" and 69 px for "Gmail信箱*".
            .Width = If(DR("APP") = "TG", 58, 69)
            .Height = 18
            .Location = New Point(30, 225)
            .BringToFront()
        End With

        '--------------------------------------------------------------------------------------------------------------
        With LineSeparator
            .Width = 293
            .Height = 22
            ' The dashed separator at y=281 sits in the same band as the error strip at y=280.
            ' Which one shows is decided by visibility and by the final AddRange order.
            .Location = New Point(16, 281)
            .FillColor = Color.FromArgb(62, 73, 91)
            .BackColor = Color.Transparent
            .FillThickness = 1
            .FillStyle = Drawing2D.DashStyle.Dash
        End With

        ' The error strip is 298×22 at (15,280), slightly wider than the separator it covers. Its
        ' dark fill is meant to carry light red text.
        With ErrorPnCover
            .Name = "NotifyErrorPn_" & DR("序號")
            .Width = 298
            .Height = 22
            .Location = New Point(15, 280)
            .BorderRadius = 5
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(24, 6, 5)
            .BorderColor = Color.Transparent
            .UseTransparentBackground = False
            ' The strip starts hidden, so a fresh card shows the dashed separator in this band.
            .Visible = False
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            .BringToFront()
        End With

        ' This icon has no Name and no handler. Inside the strip it sits at (3,-2), so it pokes 2
        ' px above the strip's top edge.
        With ErrorDelBtn
            .Width = 26
            .Height = 26
            .ImageSize = New Point(18, 18)
            .Location = New Point(3, -2)
            .HoverState.ImageSize = New Point(22, 22)
            .HoverState.ImageRotate = 4
            .Checked = False
            .UseTransparentBackground = True
            .Image = My.Resources.error_warning_line_red
            .ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        End With

        ' The error text starts at x=29, just right of the 26 px icon. It is 255 px wide, so it
        ' ends at 284, inside the 298 px strip.
        With ErrorLab
            .Name = "NotifyErrorLab_" & DR("序號")
            .AutoSize = False
            .Width = 255
            .Height = 16
            .Location = New Point(29, 3)
            .Font = New System.Drawing.Font("微軟正黑體", 8.25!, FontStyle.Regular)
            .ForeColor = Color.FromArgb(250, 171, 163)
            .BackColor = Color.Transparent
            .IsSelectionEnabled = False
        End With
        'PN 警示區
        With ErrorPnCover
            ' The icon and label are placed inside the strip, so showing or hiding ErrorPnCover
            ' shows or hides both at once.
            .Controls.AddRange(New Control() {ErrorDelBtn, ErrorLab})
        End With

        '05. 開關
        With AllItemPn
            ' This inner panel holds the five notice tiles. Its Location sets the tiles' origin on
            ' the card at (8,303).
            .Name = "NotifyPnContainer_" & DR("序號")
            .Width = 311
            .Height = 54
            .Location = New Point(8, 303)
            .FillColor = Color.Transparent
            .BackColor = Color.Transparent
        End With

        '06. 系統等通知項目
        With System_btn
            ' The tiles are 55 px wide at x = 6, 67, 128, 189 and 250, a step of 61 px (55 plus a
            ' 6 px gap). The last tile ends at 305, inside the panel width of 311.
            .Name = "NotifySystem_" & DR("序號")
            ' Each tile's starting state is its own row column: 系統, 訊號, 成交, 委託 and 異常. A column
            ' that does not convert to Boolean makes this assignment fail.
            .Checked = DR("系統")
            .Width = 55
            .Height = 49
            .Location = New Point(6, 1)
            .Text = "系統"
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Bold)
            .ForeColor = Color.FromArgb(135, 141, 150)
            .TextAlign = HorizontalAlignment.Center
            .Image = My.Resources.macbook_line_24_g
            .ImageSize = New Point(19, 19)
            .ImageOffset = New Point(0, 5)
            .BorderRadius = 9
            ' In ToggleButton mode each click flips Checked on its own. The gold CheckedState fill
            ' and white icon show which notice types are on.
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .HoverState.ForeColor = Color.White
            .HoverState.Image = My.Resources.macbook_line_24_w
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .CheckedState.Image = My.Resources.macbook_line_24_w
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            ' All five tiles report to SetClick_NoticeItem. The Name prefix (NotifySystem_,
            ' NotifySignal_, NotifyDeal_, NotifyTrust_, NotifyError_) separates the notice types.
            AddHandler .Click, AddressOf SetClick_NoticeItem
        End With

        With Signal_btn
            .Name = "NotifySignal_" & DR("序號")
            .Checked = DR("訊號")
            .Width = 55
            .Height = 49
            .Location = New Point(67, 1)
            .Text = "訊號"
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Bold)
            .ForeColor = Color.FromArgb(135, 141, 150)
            .TextAlign = HorizontalAlignment.Center
            .Image = My.Resources.Resources.gps_line24_g
            .ImageSize = New Point(19, 19)
            .ImageOffset = New Point(0, 5)
            .BorderRadius = 9
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .HoverState.ForeColor = Color.White
            .HoverState.Image = My.Resources.Resources.gps_line24_w
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .CheckedState.Image = My.Resources.Resources.gps_line24_w
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            AddHandler .Click, AddressOf SetClick_NoticeItem
        End With

        With Deal_btn
            .Name = "NotifyDeal_" & DR("序號")
            .Checked = DR("成交")
            .Width = 55
            .Height = 49
            .Location = New Point(128, 1)
            .Text = "成交"
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Bold)
            .ForeColor = Color.FromArgb(135, 141, 150)
            .TextAlign = HorizontalAlignment.Center
            .Image = My.Resources.Resources.checkbox_circle_line_24_g
            .ImageSize = New Point(19, 19)
            .ImageOffset = New Point(0, 5)
            .BorderRadius = 9
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .HoverState.ForeColor = Color.White
            .HoverState.Image = My.Resources.Resources.checkbox_circle_line_24_w
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .CheckedState.Image = My.Resources.Resources.checkbox_circle_line_24_w
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            AddHandler .Click, AddressOf SetClick_NoticeItem
        End With

        With Trust_btn
            .Name = "NotifyTrust_" & DR("序號")
            .Checked = DR("委託")
            .Width = 55
            .Height = 49
            .Location = New Point(189, 1)
            .Text = "委託"
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Bold)
            .ForeColor = Color.FromArgb(135, 141, 150)
            .TextAlign = HorizontalAlignment.Center
            .Image = My.Resources.Resources.hand_coin_line_25_g
            .ImageSize = New Point(19, 19)
            .ImageOffset = New Point(0, 5)
            .BorderRadius = 9
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .HoverState.ForeColor = Color.White
            .HoverState.Image = My.Resources.Resources.hand_coin_line_25_w
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .CheckedState.Image = My.Resources.Resources.hand_coin_line_25_w
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            AddHandler .Click, AddressOf SetClick_NoticeItem
        End With

        With Error_btn
            .Name = "NotifyError_" & DR("序號")
            .Checked = DR("異常")
            .Width = 55
            .Height = 49
            .Location = New Point(250, 1)
            .Text = "異常"
            .Font = New System.Drawing.Font("微軟正黑體", 9.0!, FontStyle.Bold)
            .ForeColor = Color.FromArgb(135, 141, 150)
            .TextAlign = HorizontalAlignment.Center
            .Image = My.Resources.Resources.error_warning_line_24_g
            .ImageSize = New Point(19, 19)
            .ImageOffset = New Point(0, 5)
            .BorderRadius = 9
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .HoverState.ForeColor = Color.White
            .HoverState.Image = My.Resources.Resources.error_warning_line_24_w
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .CheckedState.Image = My.Resources.Resources.error_warning_line_24_w
            .ShadowDecoration.BorderRadius = 9
            .ShadowDecoration.Color = Color.Black
            .ShadowDecoration.Depth = 30
            .ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
            .ShadowDecoration.Enabled = True
            .ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
            AddHandler .Click, AddressOf SetClick_NoticeItem
        End With

        '07. 開關按鈕
        With OnOff_swh
            ' The on/off bar's state and its text both come from ONOFF. "執行中" (running) is shown
            ' when it is True and "已關閉" (closed) when it is False.
            .Name = "NotifySwitch_" & DR("序號")
            .Checked = DR("ONOFF")
            .Width = 274
            .Height = 40
            .Location = New Point(5, 363)
            ' The label is chosen only here at build time. Any later change to Checked leaves this
            ' text as it is unless another method rewrites it.
            .Text = If(DR("ONOFF"), "🔔 簡訊推播【執行中】", "🔕 簡訊推播【已關閉】")
            .TextOffset = New Point(22, 0)
            .Font = New System.Drawing.Font("微軟正黑體", 11.0!, FontStyle.Bold)
            .ForeColor = Color.Black
            .TextAlign = HorizontalAlignment.Center
            .BorderRadius = 22
            .BorderColor = Color.Transparent
            ' Only the bottom-left corner keeps the 22 px radius. The delete button keeps only its
            ' bottom-right corner, so the pair forms one rounded bar along the card's bottom edge.
            .CustomizableEdges.TopLeft = False
            .CustomizableEdges.TopRight = False
            .CustomizableEdges.BottomRight = False
            ' RadioButton mode is used instead of ToggleButton. How the checked state changes on
            ' click is left to Guna and to SetClick_UseSwitch.
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .Cursor = Cursors.Hand
            .FillColor = Color.FromArgb(212, 215, 224)
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .BringToFront()
            .UseTransparentBackground = True
            AddHandler .Click, AddressOf SetClick_UseSwitch
        End With

        '08. 刪除按鈕
        With Delete_btn
            ' The delete button starts at x=276, while the switch runs from 5 to 279 (5+274). The
            ' 3 px overlap hides the seam, and the later AddRange position keeps the switch drawn
            ' over the delete button there.
            .Name = "NotifyDel_" & DR("序號")
            .Width = 45
            .Height = 40
            .Location = New Point(276, 363)
            ' The icon and fill depend on OnOff_swh.Checked, which was set from ONOFF just above.
            ' The switch must therefore be configured before this block. For ONOFF True the button
            ' gets a white icon on gold. For False it gets a black icon on grey.
            .Image = If(OnOff_swh.Checked, My.Resources.delete_bin_line_24_w, My.Resources.delete_bin_line_24_Black)
            .ImageSize = New Point(20, 20)
            .ImageAlign = HorizontalAlignment.Center
            .BorderRadius = 22
            .CustomizableEdges.TopLeft = False
            .CustomizableEdges.TopRight = False
            .CustomizableEdges.BottomLeft = False
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.DefaultButton
            .Cursor = Cursors.Hand
            ' This matches the switch's checked and unchecked fill colours, so the two buttons
            ' read as one bar in either state.
            .FillColor = If(OnOff_swh.Checked = True, Color.FromArgb(202, 164, 82), Color.FromArgb(212, 215, 224))
            .HoverState.ForeColor = Color.White
            .CheckedState.FillColor = Color.FromArgb(202, 164, 82)
            .CheckedState.ForeColor = Color.White
            .UseTransparentBackground = True
            ' Deletion is wired through SetDelAccount, which gets this button as sender. Its Name
            ' carries the row's 序號 suffix.
            AddHandler .Click, AddressOf SetDelAccount
        End With

        With AllItemPn
            ' The tiles are parented to AllItemPn, so their (x,1) positions are measured from
            ' (8,303) on the card.
            .Controls.AddRange(New Control() {System_btn, Signal_btn, Deal_btn, Trust_btn, Error_btn})
        End With

        With PN
            ' In WinForms the first controls in a collection are drawn on top. So the labels cover
            ' the text-box borders they overlap, Noticeline_Circle covers TG_Circle, ErrorPnCover
            ' covers LineSeparator when visible, and OnOff_swh is drawn last. Reordering this list
            ' changes which control shows where they overlap.
            .Controls.AddRange(New Control() {Noticeline_Circle, TG_Circle, Start_Rating, NickName_Lab, TokenID_Lab, ChatID_Lab, NickName_TB, TokenID_TB, ChatID_TB, ErrorPnCover, LineSeparator, AllItemPn, Delete_btn, OnOff_swh})
        End With

    End Sub

End Class

' Shows a borderless, always-on-top notice in one of two variants, already running or updating,
' that paints its whole surface by hand and closes itself after a countdown. The static Show
' methods build the form through the Create factories and the private constructor. The constructor
' fixes the texts, fonts, bitmaps and timer, then calls ApplyPreviewScale to size the window for
' the system DPI and rebuild the background cache. All layout lives in a fixed 640×420 logical
' space: the area functions return rectangles in that space, OnPaint scales them by _scaleFactor,
' and the mouse handlers map pixels back through ToLogical. The timer starts in OnShown, rewrites
' the button text each second and closes the form when it runs out; Enter, Esc or a click on the
' button close it earlier, and ValidatePreviewLayout measures each text against the same area
' functions.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Runtime.InteropServices

''' <summary>
''' FenvoDex 啟動提示專用輕量視窗。
''' 手動繪製品牌說明畫面；不參與下單、登入與交易路徑。
''' </summary>
Partial Public NotInheritable Class FenvodexStartupNoticeForm
    Inherits Form

    ''' <summary>
    ''' Logical size that every layout rectangle is defined against; ApplyPreviewScale multiplies it
    ''' by the scale factor to get the client size in pixels, e.g. 1.25 gives 800×525.
    ''' </summary>
    Public Const LogicalWidth As Integer = 640
    Public Const LogicalHeight As Integer = 420
    ''' <summary>
    ''' Multiplier folded into every scale factor; at 1.0 the window size follows the requested
    ''' factor alone.
    ''' </summary>
    Friend Const ProductScale As Single = 1.0F

    ''' <summary>
    ''' Header band height, and also the boundary above which a left press drags the window in
    ''' OnMouseDown.
    ''' </summary>
    Private Const HeaderHeight As Single = 60.0F
    Private Const OuterMargin As Single = 24.0F
    Private Const ButtonWidth As Single = 144.0F
    Private Const ButtonHeight As Single = 44.0F
    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat a client-area press as a press
    ''' on the title bar, which is how this borderless window is dragged.
    ''' </summary>
    Private Const WmNclButtonDown As Integer = &HA1
    Private Const HtCaption As Integer = &H2
    ''' <summary>
    ''' Attribute and value passed to DwmSetWindowAttribute in OnHandleCreated to request rounded
    ''' corners.
    ''' </summary>
    Private Const DwmWindowCornerPreference As Integer = 33
    Private Const DwmCornerRound As Integer = 2
    ''' <summary>
    ''' OR-ed into the class style in CreateParams so the window gets a system drop shadow.
    ''' </summary>
    Private Const ClassStyleDropShadow As Integer = &H20000
    ''' <summary>
    ''' Manifest resource names read by LoadEmbeddedBitmap; a missing resource leaves the bitmap
    ''' Nothing and painting uses its fallback.
    ''' </summary>
    Private Const LogoResourceName As String = "FenvoDex.StartupNotice.logo.png"
    Private Const BackgroundResourceName As String = "FenvoDex.StartupNotice.background.png"

    <DllImport("dwmapi.dll", EntryPoint:="DwmSetWindowAttribute")>
    Private Shared Function DwmSetWindowAttribute(
        ByVal hwnd As IntPtr,
        ByVal attribute As Integer,
        ByRef attributeValue As Integer,
        ByVal attributeSize As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(
        ByVal hWnd As IntPtr,
        ByVal msg As Integer,
        ByVal wParam As IntPtr,
        ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' 啟動提示的兩種狀態；兩者共用同一版型，不顯示帳號或交易資訊。
    ''' </summary>
    Private Enum NoticeKind
        AlreadyRunning
        Updating
    End Enum

    ''' <summary>
    ''' Read only by CardArea to pick the card height; every text field is fixed once in the
    ''' constructor.
    ''' </summary>
    Private ReadOnly _noticeKind As NoticeKind
    Private ReadOnly _statusText As String
    Private ReadOnly _titleText As String
    Private ReadOnly _descriptionText As String
    ''' <summary>
    ''' Empty for the updating notice, so the bullet loops in DrawCard and ValidatePreviewLayout do
    ''' nothing.
    ''' </summary>
    Private ReadOnly _bulletTexts() As String
    Private ReadOnly _footerText As String
    ''' <summary>
    ''' Every font built by MakeFont is appended here.
    ''' </summary>
    Private ReadOnly _ownedFonts As New List(Of Font)()
    Private ReadOnly _fontLogo As Font
    Private ReadOnly _fontBrand As Font
    Private ReadOnly _fontChip As Font
    Private ReadOnly _fontTitle As Font
    Private ReadOnly _fontBody As Font
    Private ReadOnly _fontBullet As Font
    Private ReadOnly _fontFooter As Font
    Private ReadOnly _fontButton As Font
    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread and can touch the form directly.
    ''' </summary>
    Private ReadOnly _countdownTimer As New Timer()
    ''' <summary>
    ''' Source for the scaled background; Nothing when the resource is absent.
    ''' </summary>
    Private ReadOnly _backgroundSource As Bitmap
    Private ReadOnly _logoImage As Bitmap
    Private ReadOnly _appIcon As Icon
    ''' <summary>
    ''' Pre-rendered background at the current client size in device pixels, replaced by
    ''' RebuildBackgroundCache whenever the scale changes.
    ''' </summary>
    Private _backgroundCache As Bitmap
    ''' <summary>
    ''' Pixels per logical unit; starts at ProductScale and is set from the system scale by the
    ''' constructor.
    ''' </summary>
    Private _scaleFactor As Single = ProductScale
    Private _remainingSeconds As Integer
    Private _buttonText As String
    ''' <summary>
    ''' Hover and press flags select the button colour in DrawFooter.
    ''' </summary>
    Private _buttonHovered As Boolean
    Private _buttonPressed As Boolean
    ''' <summary>
    ''' Stays False until DrawFooter runs once, so PrimaryButtonVisible reports False before the
    ''' first paint.
    ''' </summary>
    Private _buttonDrawn As Boolean
    Private _primaryButtonBounds As RectangleF

    ''' <summary>
    ''' 初始化啟動提示。
    ''' </summary>
    Private Sub New(ByVal kind As NoticeKind, ByVal executableName As String, ByVal countdownSeconds As Integer)
        ' A count of zero or less is rejected, since the first tick would otherwise close the
        ' window without any countdown being shown.
        If countdownSeconds <= 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(countdownSeconds))
        End If

        _noticeKind = kind
        _remainingSeconds = countdownSeconds
        ' The button starts at the full count, e.g. 5 shows 確定（5）; CountdownTimerTick rewrites it
        ' as the count drops.
        _buttonText = BuildButtonText(countdownSeconds)
        If kind = NoticeKind.AlreadyRunning Then
            ' A blank or missing name falls back to "FenvoDex.exe". Otherwise the name is trimmed
            ' before it goes into the third bullet.
            Dim resolvedExecutableName As String = If(
                String.IsNullOrWhiteSpace(executableName),
                "FenvoDex.exe",
                executableName.Trim())
            _statusText = "已經開啟"
            _titleText = "FenvoDex 已經開啟"
            _descriptionText = "這個 FenvoDex 下單機已經開啟，不需要再重複啟動。"
            ' Three bullets, matching the three rows BulletTextArea lays out; CardArea's taller
            ' height for this kind leaves room for them.
            _bulletTexts = {
                "從工作列或系統匣開啟原視窗。",
                "剛關閉請等幾秒，再重新開啟。",
                "仍無法開啟時，到 Windows 工作管理員結束同一資料夾的 " + resolvedExecutableName + "。"
            }
            _footerText = "若要使用另一個下單帳號，請從另一個 FenvoDex 安裝資料夾啟動。"
            Me.Text = "FenvoDex 已經開啟"
        Else
            _statusText = "更新中"
            _titleText = "FenvoDex 正在更新"
            _descriptionText = "完成後請重新開啟程式。"
            ' No bullets here, which is why CardArea uses the shorter 174 height for this kind.
            _bulletTexts = Array.Empty(Of String)()
            _footerText = "FenvoDex 更新器正在安全更換檔案，請稍候。"
            Me.Text = "FenvoDex 正在更新"
        End If

        ' With AllPaintingInWmPaint and the empty OnPaintBackground, OnPaint alone paints each
        ' frame into the double buffer.
        Me.SetStyle(
            ControlStyles.AllPaintingInWmPaint Or
            ControlStyles.OptimizedDoubleBuffer Or
            ControlStyles.ResizeRedraw Or
            ControlStyles.UserPaint,
            True)
        ' Automatic scaling is off; sizing comes only from ApplyPreviewScale and the paint
        ' transform.
        Me.AutoScaleMode = AutoScaleMode.None
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ShowInTaskbar = True
        Me.KeyPreview = True
        Me.BackColor = Palette.WindowBack
        ' Fonts are created before ApplyPreviewScale and are sized in logical pixels, so the paint
        ' transform scales them with everything else.
        _fontLogo = MakeFont("Segoe UI", 12.0F, FontStyle.Bold)
        _fontBrand = MakeFont("Microsoft JhengHei UI", 17.0F, FontStyle.Bold)
        _fontChip = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Bold)
        _fontTitle = MakeFont("Microsoft JhengHei UI", 21.0F, FontStyle.Bold)
        _fontBody = MakeFont("Microsoft JhengHei UI", 13.5F, FontStyle.Regular)
        _fontBullet = MakeFont("Microsoft JhengHei UI", 13.0F, FontStyle.Regular)
        _fontFooter = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Regular)
        _fontButton = MakeFont("Microsoft JhengHei UI", 14.0F, FontStyle.Bold)
        ' The background must be loaded before the ApplyPreviewScale call below, because
        ' RebuildBackgroundCache reads it.
        _backgroundSource = LoadEmbeddedBitmap(BackgroundResourceName)
        _logoImage = LoadEmbeddedBitmap(LogoResourceName)
        _appIcon = LoadApplicationIcon()
        If _appIcon IsNot Nothing Then
            Me.Icon = _appIcon
        End If
        ' One tick per second; the timer is started in OnShown, not here.
        _countdownTimer.Interval = 1000
        AddHandler _countdownTimer.Tick, AddressOf CountdownTimerTick

        ' Sets the initial size from the monitor DPI; the handle does not exist yet, so
        ' ApplyPreviewScale skips CenterToScreen and StartPosition does the centering.
        ApplyPreviewScale(SystemScale())
    End Sub

    ''' <summary>
    ''' 更新中提示：不顯示 FenvoDex 下單機，只說明更新中與完成後重開。
    ''' </summary>
    Public Shared Sub ShowUpdating(ByVal countdownSeconds As Integer)
        ' ShowDialog blocks until the notice closes by button, key or countdown; the Using block
        ' then disposes the form.
        Using form As FenvodexStartupNoticeForm = CreateUpdating(countdownSeconds)
            form.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' 已開啟提示：告知不用重複啟動，並提供查名稱與開視窗方式。
    ''' </summary>
    Public Shared Sub ShowAlreadyRunning(ByVal executableName As String, ByVal countdownSeconds As Integer)
        Using form As FenvodexStartupNoticeForm = CreateAlreadyRunning(executableName, countdownSeconds)
            form.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' 建立更新中提示。
    ''' </summary>
    Public Shared Function CreateUpdating(ByVal countdownSeconds As Integer) As FenvodexStartupNoticeForm
        ' The executable name only feeds the already-running text, so an empty string is passed
        ' here.
        Return New FenvodexStartupNoticeForm(NoticeKind.Updating, String.Empty, countdownSeconds)
    End Function

    ''' <summary>
    ''' 建立已開啟提示。
    ''' </summary>
    Public Shared Function CreateAlreadyRunning(
        ByVal executableName As String,
        ByVal countdownSeconds As Integer) As FenvodexStartupNoticeForm
        Return New FenvodexStartupNoticeForm(NoticeKind.AlreadyRunning, executableName, countdownSeconds)
    End Function

    ''' <summary>
    ''' 套用縮放倍率，並依邏輯尺寸重設視窗大小與背景快取。
    ''' </summary>
    Public Sub ApplyPreviewScale(ByVal factor As Single)
        ' Both bounds are inclusive, matching the range SystemScale accepts; a value outside
        ' throws before any state changes.
        If factor < 0.5F OrElse factor > 4.0F Then
            Throw New ArgumentOutOfRangeException(NameOf(factor))
        End If

        ' Worked example: factor 1.5 gives 640×1.5 = 960 and 420×1.5 = 630, so ClientSize becomes
        ' 960×630; fractional results round half away from zero.
        _scaleFactor = factor * ProductScale
        Me.ClientSize = New Size(
            CInt(Math.Round(CDbl(LogicalWidth * _scaleFactor), MidpointRounding.AwayFromZero)),
            CInt(Math.Round(CDbl(LogicalHeight * _scaleFactor), MidpointRounding.AwayFromZero)))
        ' Rebuilt after the size change because the cache is sized from ClientSize.
        RebuildBackgroundCache()
        ' Re-centering applies only to an existing window, since its new size moves its center.
        If Me.IsHandleCreated Then
            Me.CenterToScreen()
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' 回傳邏輯座標下的主按鈕範圍。
    ''' </summary>
    Public ReadOnly Property PrimaryButtonBounds As RectangleF
        Get
            Return GetPrimaryButtonBounds()
        End Get
    End Property

    ''' <summary>
    ''' 指出主按鈕是否已繪製且完全位於邏輯版型的可見範圍內。
    ''' </summary>
    Public ReadOnly Property PrimaryButtonVisible As Boolean
        Get
            ' The bounds come from constants, (472,356) to (616,400) inside 640×420, so at run
            ' time only _buttonDrawn changes the result.
            Dim bounds As RectangleF = GetPrimaryButtonBounds()
            Return _buttonDrawn AndAlso
                   bounds.Width > 0.0F AndAlso
                   bounds.Height > 0.0F AndAlso
                   bounds.Left >= 0.0F AndAlso
                   bounds.Top >= 0.0F AndAlso
                   bounds.Right <= LogicalWidth AndAlso
                   bounds.Bottom <= LogicalHeight
        End Get
    End Property

    ''' <summary>
    ''' 列出目前版型中可能截斷或按鈕越界的問題。
    ''' </summary>
    Public Function ValidatePreviewLayout() As String()
        ' Returns an empty array when everything fits; each entry names the element and its needed
        ' versus available size.
        Dim issues As New List(Of String)()
        Dim bounds As RectangleF = GetPrimaryButtonBounds()
        If bounds.Left < 0.0F OrElse
           bounds.Top < 0.0F OrElse
           bounds.Right > LogicalWidth OrElse
           bounds.Bottom > LogicalHeight Then
            issues.Add("主按鈕超出視窗可見範圍：" & bounds.ToString())
        End If

        ' A 1×1 bitmap supplies a Graphics for measuring without a window, in the same pixel units
        ' the fonts use and with the same text hint as OnPaint.
        Using sample As New Bitmap(1, 1)
            Using graphics As Graphics = Graphics.FromImage(sample)
                graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                ValidateTextFits(graphics, "FenvoDex", _fontBrand, BrandArea(), False, "品牌", issues)
                ValidateTextFits(graphics, _statusText, _fontChip, StatusChipArea(), False, "狀態標籤", issues)
                ValidateTextFits(graphics, _titleText, _fontTitle, TitleArea(), False, "標題", issues)
                ValidateTextFits(graphics, _descriptionText, _fontBody, DescriptionArea(), True, "說明", issues)
                For index As Integer = 0 To _bulletTexts.Length - 1
                    ValidateTextFits(
                        graphics,
                        _bulletTexts(index),
                        _fontBullet,
                        BulletTextArea(index),
                        True,
                        "條列 " & (index + 1).ToString(CultureInfo.InvariantCulture),
                        issues)
                Next
                ValidateTextFits(graphics, _footerText, _fontFooter, FooterTextArea(), True, "底部提示", issues)
                ' Measures the button text as it reads at the time of the call, so the count shown
                ' then is the one checked.
                ValidateTextFits(graphics, _buttonText, _fontButton, bounds, False, "主按鈕", issues)
            End Using
        End Using

        Return issues.ToArray()
    End Function

    ''' <summary>
    ''' 啟用視窗類別陰影。
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim parameters As CreateParams = MyBase.CreateParams
            parameters.ClassStyle = parameters.ClassStyle Or ClassStyleDropShadow
            Return parameters
        End Get
    End Property

    ''' <summary>
    ''' 在 Windows 11 要求圓角視窗；舊版系統不支援時維持直角。
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Try
            ' Passed ByRef because the API takes a pointer to the value; the size argument is that
            ' of a 4-byte Integer.
            Dim cornerPreference As Integer = DwmCornerRound
            DwmSetWindowAttribute(
                Me.Handle,
                DwmWindowCornerPreference,
                cornerPreference,
                Marshal.SizeOf(GetType(Integer)))
        Catch ex As DllNotFoundException
            Trace.TraceInformation("FenvoDex 啟動提示維持直角：" & ex.GetType().Name)
        Catch ex As EntryPointNotFoundException
            Trace.TraceInformation("FenvoDex 啟動提示維持直角：" & ex.GetType().Name)
        End Try
    End Sub

    ''' <summary>
    ''' 顯示後啟動單一秒表，不使用後台執行緒。
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' Starting here rather than in the constructor makes the countdown measure time on screen,
        ' not time since construction.
        _countdownTimer.Start()
    End Sub

    ''' <summary>
    ''' 關閉時停止計時。
    ''' </summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' Stops the timer so no further ticks arrive after the form has closed.
        _countdownTimer.Stop()
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Enter/Esc 等同確定，直接關閉提示。
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Compares the whole key value, so Enter or Esc with a modifier such as Shift falls
        ' through to the base handling.
        If keyData = Keys.Enter OrElse keyData = Keys.Escape Then
            Me.Close()
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' 每秒更新按鈕文字；到期時只關閉這個啟動提示視窗。
    ''' </summary>
    Private Sub CountdownTimerTick(ByVal sender As Object, ByVal e As EventArgs)
        ' Example with a start of 3: the first two ticks leave 2 and 1 and redraw 確定（2） and 確定（1）;
        ' the third reaches 0, stops the timer and closes, about three seconds after showing.
        _remainingSeconds -= 1
        If _remainingSeconds <= 0 Then
            _countdownTimer.Stop()
            Me.Close()
        Else
            _buttonText = BuildButtonText(_remainingSeconds)
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' 停用系統背景消除，改用雙緩衝整幅繪圖減少縮放閃爍。
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

    ''' <summary>
    ''' 繪製 FenvoDex 提示畫面；不參與任何下單或登入路徑。
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim graphics As Graphics = e.Graphics
        ' The cache is already at device size, so it is drawn before the scale transform with no
        ' resampling; the clear covers the case where it does not exist yet.
        If _backgroundCache IsNot Nothing Then
            graphics.DrawImageUnscaled(_backgroundCache, 0, 0)
        Else
            graphics.Clear(Palette.WindowBack)
        End If
        graphics.SmoothingMode = SmoothingMode.AntiAlias
        graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
        graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' Saving the state lets Restore drop the scale transform so it does not carry into later
        ' painting on this Graphics.
        Dim state As GraphicsState = graphics.Save()
        graphics.ScaleTransform(_scaleFactor, _scaleFactor)

        ' Drawn back to front: header, card, footer, then the edge line over everything.
        DrawHeader(graphics)
        DrawCard(graphics)
        DrawFooter(graphics)
        DrawWindowEdge(graphics)

        graphics.Restore(state)
    End Sub

    ''' <summary>
    ''' 上方標頭只放標誌、品牌文字與狀態小標，不承載任何營運資訊。
    ''' </summary>
    Private Sub DrawHeader(ByVal graphics As Graphics)
        Using headerBrush As New SolidBrush(Palette.HeaderFill)
            graphics.FillRectangle(headerBrush, 0.0F, 0.0F, LogicalWidth, HeaderHeight)
        End Using
        Using separatorPen As New Pen(Palette.HairLine, 1.0F)
            graphics.DrawLine(separatorPen, 0.0F, HeaderHeight, LogicalWidth, HeaderHeight)
        End Using

        ' The 32×32 logo box at 20,14 sits inside the 60-unit header with 14 units above and
        ' below.
        Dim logoArea As New RectangleF(20.0F, 14.0F, 32.0F, 32.0F)
        If _logoImage IsNot Nothing Then
            ' The interpolation mode is saved and restored so that only the logo uses bicubic
            ' sampling.
            Dim previousMode As InterpolationMode = graphics.InterpolationMode
            graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            graphics.DrawImage(_logoImage, logoArea)
            graphics.InterpolationMode = previousMode
        Else
            Using logoPath As GraphicsPath = Shapes.RoundedRect(logoArea, 8.0F)
                Using logoBrush As New LinearGradientBrush(
                    logoArea,
                    Palette.GoldLight,
                    Palette.GoldPressed,
                    LinearGradientMode.ForwardDiagonal)
                    graphics.FillPath(logoBrush, logoPath)
                End Using
            End Using
            DrawText(
                graphics,
                "CT",
                _fontLogo,
                Palette.TextOnGold,
                logoArea,
                StringAlignment.Center,
                StringAlignment.Center,
                False)
        End If
        DrawText(
            graphics,
            "FenvoDex",
            _fontBrand,
            Palette.TextPrimary,
            BrandArea(),
            StringAlignment.Near,
            StringAlignment.Center,
            False)

        Dim chipArea As RectangleF = StatusChipArea()
        ' A radius of half the height gives fully rounded ends; the chip spans x 504 to 616, the
        ' same right edge as the button.
        Shapes.FillRounded(graphics, chipArea, chipArea.Height / 2.0F, Palette.ChipGoldBack)
        DrawText(
            graphics,
            _statusText,
            _fontChip,
            Palette.GoldLight,
            chipArea,
            StringAlignment.Center,
            StringAlignment.Center,
            False)
    End Sub

    ''' <summary>
    ''' 主資訊面板放標題、說明與條列。
    ''' </summary>
    Private Sub DrawCard(ByVal graphics As Graphics)
        ' Fill and stroke share the rectangle and radius so the hairline outline follows the fill
        ' exactly.
        Dim card As RectangleF = CardArea()
        Shapes.FillRounded(graphics, card, 10.0F, Palette.CardFill)
        Shapes.StrokeRounded(graphics, card, 10.0F, Palette.HairLine, 1.0F)

        DrawText(
            graphics,
            _titleText,
            _fontTitle,
            Palette.TextPrimary,
            TitleArea(),
            StringAlignment.Near,
            StringAlignment.Center,
            False)

        DrawText(
            graphics,
            _descriptionText,
            _fontBody,
            Palette.TextSecondary,
            DescriptionArea(),
            StringAlignment.Near,
            StringAlignment.Near,
            True)

        For index As Integer = 0 To _bulletTexts.Length - 1
            Dim textArea As RectangleF = BulletTextArea(index)
            ' The dot sits 17 units left of the text, x 48 for text at 65, and 8 units down so it
            ' lines up with the first line.
            Dim markerArea As New RectangleF(textArea.X - 17.0F, textArea.Y + 8.0F, 6.0F, 6.0F)
            Using markerBrush As New SolidBrush(Palette.Gold)
                graphics.FillEllipse(markerBrush, markerArea)
            End Using

            DrawText(
                graphics,
                _bulletTexts(index),
                _fontBullet,
                Palette.TextValue,
                textArea,
                StringAlignment.Near,
                StringAlignment.Near,
                True)
        Next
    End Sub

    ''' <summary>
    ''' 底部只放確定按鈕（含倒數）與提示文字，不放聯絡資訊或交易提示。
    ''' </summary>
    Private Sub DrawFooter(ByVal graphics As Graphics)
        Dim buttonArea As RectangleF = GetPrimaryButtonBounds()
        ' Pressed takes priority over hovered, and hovered over the resting gold.
        Dim buttonBack As Color = _
            If(_buttonPressed, Palette.GoldPressed,
            If(_buttonHovered, Palette.GoldHover, Palette.Gold))
        Shapes.FillRounded(graphics, buttonArea, 8.0F, buttonBack)
        DrawText(
            graphics,
            _buttonText,
            _fontButton,
            Palette.TextOnGold,
            buttonArea,
            StringAlignment.Center,
            StringAlignment.Center,
            False)
        DrawText(
            graphics,
            _footerText,
            _fontFooter,
            Palette.TextSecondary,
            FooterTextArea(),
            StringAlignment.Near,
            StringAlignment.Center,
            True)
        ' Records the bounds and marks the button as drawn, which PrimaryButtonVisible reads.
        _primaryButtonBounds = buttonArea
        _buttonDrawn = True
    End Sub

    ''' <summary>
    ''' 繪製淡色視窗外框。
    ''' </summary>
    Private Shared Sub DrawWindowEdge(ByVal graphics As Graphics)
        Using edgePen As New Pen(Palette.WindowEdge, 1.0F)
            ' The half-unit offset and the size one unit smaller put the 1-unit line on the
            ' outermost logical pixels instead of half outside them.
            graphics.DrawRectangle(edgePen, 0.5F, 0.5F, LogicalWidth - 1.0F, LogicalHeight - 1.0F)
        End Using
    End Sub

    ''' <summary>
    ''' 統一文字品質與省略號；wrap 模式用於可換行的說明文字。
    ''' </summary>
    Private Shared Sub DrawText(
        ByVal graphics As Graphics,
        ByVal value As String,
        ByVal textFont As Font,
        ByVal textColor As Color,
        ByVal area As RectangleF,
        ByVal horizontal As StringAlignment,
        ByVal vertical As StringAlignment,
        ByVal wrap As Boolean)
        ' Each call builds and disposes its own format and brush, so nothing is shared between
        ' draws.
        Using format As StringFormat = CreateTextFormat(wrap)
            format.Alignment = horizontal
            format.LineAlignment = vertical
            Using textBrush As New SolidBrush(textColor)
                graphics.DrawString(value, textFont, textBrush, area, format)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' 回傳資訊卡片的區域；已開啟提示因有條列而較高。
    ''' </summary>
    Private Function CardArea() As RectangleF
        ' The card starts at y 78, 18 below the header; for AlreadyRunning it ends at 330, below
        ' the last bullet row at 302, and for Updating it ends at 252.
        Dim cardHeight As Single = If(_noticeKind = NoticeKind.AlreadyRunning, 252.0F, 174.0F)
        Return New RectangleF(
            OuterMargin,
            78.0F,
            LogicalWidth - (OuterMargin * 2.0F),
            cardHeight)
    End Function

    ''' <summary>
    ''' 回傳標頭品牌文字區域。
    ''' </summary>
    Private Shared Function BrandArea() As RectangleF
        ' Starts at x 62, 10 units right of the logo box, which ends at 52.
        Return New RectangleF(62.0F, 14.0F, 250.0F, 32.0F)
    End Function

    ''' <summary>
    ''' 回傳右上狀態標籤的可見範圍，避免文字溢出。
    ''' </summary>
    Private Shared Function StatusChipArea() As RectangleF
        Return New RectangleF(504.0F, 17.0F, 112.0F, 26.0F)
    End Function

    ''' <summary>
    ''' 回傳主標題區域。
    ''' </summary>
    Private Shared Function TitleArea() As RectangleF
        Return New RectangleF(50.0F, 98.0F, 560.0F, 34.0F)
    End Function

    ''' <summary>
    ''' 回傳主說明區域；維持換行作為備援保護，但版型寬度可容納最長主句。
    ''' </summary>
    Private Shared Function DescriptionArea() As RectangleF
        Return New RectangleF(50.0F, 138.0F, 560.0F, 38.0F)
    End Function

    ''' <summary>
    ''' 回傳條列文字區域；第三條較長，保留兩行高度。
    ''' </summary>
    Private Function BulletTextArea(ByVal index As Integer) As RectangleF
        Dim top As Single
        Dim height As Single
        Select Case index
            Case 0
                top = 184.0F
                height = 27.0F
            Case 1
                top = 216.0F
                height = 27.0F
            Case Else
                top = 248.0F
                height = 54.0F
        End Select

        Return New RectangleF(65.0F, top, 535.0F, height)
    End Function

    ''' <summary>
    ''' 集中定義主按鈕在邏輯座標的範圍。
    ''' </summary>
    Private Shared Function GetPrimaryButtonBounds() As RectangleF
        ' Right-aligned: x = 640 − 24 − 144 = 472, so the button spans 472 to 616 across and 356
        ' to 400 down, 20 above the bottom edge.
        Return New RectangleF(
            LogicalWidth - OuterMargin - ButtonWidth,
            356.0F,
            ButtonWidth,
            ButtonHeight)
    End Function

    ''' <summary>
    ''' 回傳底部提示文字的邏輯區域，位於確定按鈕左側。
    ''' </summary>
    Private Shared Function FooterTextArea() As RectangleF
        ' Works out to x 24, y 352, width 472 − 24 − 18 = 430 and height 52: the text ends 18 left
        ' of the button and extends 4 beyond it above and below.
        Dim buttonArea As RectangleF = GetPrimaryButtonBounds()
        Return New RectangleF(
            OuterMargin,
            buttonArea.Y - 4.0F,
            buttonArea.Left - OuterMargin - 18.0F,
            buttonArea.Height + 8.0F)
    End Function

    ''' <summary>
    ''' 建立文字格式；wrap 時允許換行，否則維持單行，兩者皆以省略號收尾。
    ''' </summary>
    Private Shared Function CreateTextFormat(ByVal wrap As Boolean) As StringFormat
        ' Cloned so that changing flags does not alter the shared GenericTypographic instance.
        Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        ' LineLimit shows only whole lines, so wrapped text that does not fit loses its last line
        ' instead of showing it cut in half.
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.LineLimit
        If wrap Then
            format.FormatFlags = format.FormatFlags And Not StringFormatFlags.NoWrap
        Else
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
        End If
        ' ValidateTextFits resets this to None so its measurement reports the full text size, not
        ' the trimmed one.
        format.Trimming = StringTrimming.EllipsisCharacter
        Return format
    End Function

    ''' <summary>
    ''' 以未裁切量測確認定義的文字區域足以容納資訊，避免截斷被當成完成。
    ''' </summary>
    Private Shared Sub ValidateTextFits(
        ByVal graphics As Graphics,
        ByVal value As String,
        ByVal textFont As Font,
        ByVal area As RectangleF,
        ByVal wrap As Boolean,
        ByVal label As String,
        ByVal issues As ICollection(Of String))
        Using format As StringFormat = CreateTextFormat(wrap)
            format.Trimming = StringTrimming.None
            ' Wrapped text is measured at the area width with room to grow tall, single-line text
            ' at the area height with room to grow wide, so overflow shows in the free direction.
            Dim measureLayout As New SizeF(If(wrap, area.Width, 10000.0F), If(wrap, 1000.0F, area.Height))
            Dim measured As SizeF = graphics.MeasureString(value, textFont, measureLayout, format)
            ' One unit of slack absorbs rounding in the measurement.
            If measured.Width > area.Width + 1.0F OrElse measured.Height > area.Height + 1.0F Then
                issues.Add(
                    label & "文字可能截斷：需要 " &
                    measured.Width.ToString("0.0", CultureInfo.InvariantCulture) & "×" &
                    measured.Height.ToString("0.0", CultureInfo.InvariantCulture) &
                    "，可用 " & area.Width.ToString("0.0", CultureInfo.InvariantCulture) & "×" &
                    area.Height.ToString("0.0", CultureInfo.InvariantCulture))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 以目前系統 DPI 作為預設縮放；讀取失敗或超出範圍時使用 100%。
    ''' </summary>
    Private Shared Function SystemScale() As Single
        Try
            ' A Graphics on the zero window handle reads the desktop DPI; 96 DPI is 100%, so 144
            ' DPI yields 1.5.
            Using referenceGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Dim scale As Single = referenceGraphics.DpiX / 96.0F
                ' Values outside the range ApplyPreviewScale accepts fall through to 1.0 instead
                ' of making it throw.
                If scale >= 0.5F AndAlso scale <= 4.0F Then
                    Return scale
                End If
            End Using
        Catch ex As ExternalException
            Trace.TraceInformation("FenvoDex 啟動提示無法讀取系統 DPI，使用 100%：" & ex.GetType().Name)
        End Try

        Return 1.0F
    End Function

    ''' <summary>
    ''' 建立並持有像素單位字型，於釋放視窗時一併釋放。
    ''' </summary>
    Private Function MakeFont(
        ByVal familyName As String,
        ByVal pixelSize As Single,
        ByVal style As FontStyle) As Font
        ' Pixel units keep sizes independent of the DPI the Graphics reports, so only the paint
        ' transform scales text.
        Dim createdFont As New Font(familyName, pixelSize, style, GraphicsUnit.Pixel)
        _ownedFonts.Add(createdFont)
        Return createdFont
    End Function

    ''' <summary>
    ''' 從內嵌資源讀取設計素材位圖；素材遺失或讀取失敗時回傳 Nothing。
    ''' </summary>
    Private Shared Function LoadEmbeddedBitmap(ByVal resourceName As String) As Bitmap
        Try
            Using stream As IO.Stream = _
                Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
                If stream Is Nothing Then
                    Return Nothing
                End If

                ' GDI+ needs an image's source stream for the image's lifetime, so a separate
                ' Bitmap copy is returned and both the stream and the decoded image can be
                ' disposed.
                Using image As Image = Image.FromStream(stream)
                    Return New Bitmap(image)
                End Using
            End Using
        Catch ex As ArgumentException
            Trace.TraceWarning("FenvoDex 啟動提示素材讀取失敗：" & resourceName & " / " & ex.GetType().Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 取主程式執行檔的圖示；讀取失敗時回傳 Nothing，視窗沿用預設圖示。
    ''' </summary>
    Private Shared Function LoadApplicationIcon() As Icon
        Try
            ' Takes the icon of the running executable; on any exception it logs and returns
            ' Nothing, and the form keeps its default icon.
            Return Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
            Trace.TraceWarning("FenvoDex 啟動提示圖示讀取失敗：" & ex.GetType().Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 建立當前 client size 的背景快取：高品質繪製素材並疊加漸層遮罩，避免以舊尺寸拉伸造成模糊。
    ''' </summary>
    Private Sub RebuildBackgroundCache()
        ' Clamped to at least 1×1 so the Bitmap constructor never gets a zero size.
        Dim pixelWidth As Integer = Math.Max(1, Me.ClientSize.Width)
        Dim pixelHeight As Integer = Math.Max(1, Me.ClientSize.Height)
        Dim newCache As New Bitmap(pixelWidth, pixelHeight, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Using graphics As Graphics = Graphics.FromImage(newCache)
            graphics.Clear(Palette.WindowBack)
            graphics.InterpolationMode = InterpolationMode.HighQualityBicubic

            If _backgroundSource IsNot Nothing Then
                ' Cover scaling: the larger ratio fills both dimensions and crops the overflow
                ' evenly on both sides; e.g. a 1600×900 source in an 800×525 client scales by
                ' max(0.5, 0.583) to about 933×525, drawn from x ≈ −67.
                Dim coverScale As Single = Math.Max(
                    CSng(pixelWidth) / CSng(_backgroundSource.Width),
                    CSng(pixelHeight) / CSng(_backgroundSource.Height))
                Dim drawWidth As Single = _backgroundSource.Width * coverScale
                Dim drawHeight As Single = _backgroundSource.Height * coverScale
                graphics.DrawImage(
                    _backgroundSource,
                    New RectangleF(
                        (pixelWidth - drawWidth) / 2.0F,
                        (pixelHeight - drawHeight) / 2.0F,
                        drawWidth,
                        drawHeight))
            End If

            ' The gradient rectangle extends one pixel above and below the filled area, so no
            ' painted row falls on the brush's tiling boundary.
            Dim overlayArea As New Rectangle(0, -1, pixelWidth, pixelHeight + 2)
            ' The same near-black colour runs from alpha 184 at the top to 222 at the bottom,
            ' darkening the image more toward the footer.
            Using overlayBrush As New LinearGradientBrush(
                overlayArea,
                Color.FromArgb(184, 3, 5, 12),
                Color.FromArgb(222, 3, 5, 12),
                LinearGradientMode.Vertical)
                graphics.FillRectangle(overlayBrush, 0, 0, pixelWidth, pixelHeight)
            End Using
        End Using

        ' The new cache is assigned before the old one is disposed, so _backgroundCache never
        ' refers to a disposed bitmap.
        Dim oldCache As Bitmap = _backgroundCache
        _backgroundCache = newCache
        oldCache?.Dispose()
    End Sub

    ''' <summary>
    ''' 將滑鼠座標依目前縮放倍率轉為邏輯座標。
    ''' </summary>
    Private Function ToLogical(ByVal point As Point) As PointF
        ' Inverse of the paint transform: at scale 1.5, a pointer at pixel (708, 534) maps to
        ' (472, 356), the button's top-left corner.
        Return New PointF(point.X / _scaleFactor, point.Y / _scaleFactor)
    End Function

    ''' <summary>
    ''' 滑鼠移動只更新主按鈕的懸停狀態與游標。
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim isHovering As Boolean = GetPrimaryButtonBounds().Contains(ToLogical(e.Location))
        ' Only a change of hover state repaints and swaps the cursor, so ordinary movement causes
        ' no redraws.
        If isHovering <> _buttonHovered Then
            _buttonHovered = isHovering
            Me.Cursor = If(isHovering, Cursors.Hand, Cursors.Default)
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' 滑出視窗時清除主按鈕的懸停與按下狀態。
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _buttonHovered OrElse _buttonPressed Then
            _buttonHovered = False
            _buttonPressed = False
            Me.Cursor = Cursors.Default
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' 在主按鈕上按下時標記按下狀態；在標頭按下時讓 Windows 拖曳視窗。
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then
            Return
        End If
        Dim logicalPoint As PointF = ToLogical(e.Location)
        ' The button is tested first; it lies below the header, so the two regions never overlap.
        If GetPrimaryButtonBounds().Contains(logicalPoint) Then
            _buttonPressed = True
            Me.Invalidate()
        ElseIf logicalPoint.Y < HeaderHeight Then
            ' Releasing the capture created by the press lets the caption message start the system
            ' move loop.
            ReleaseCapture()
            SendMessage(Me.Handle, WmNclButtonDown, New IntPtr(HtCaption), IntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' 在主按鈕上放開時關閉提示。
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' A click closes only when the press began on the button and the release lands on it too;
        ' releasing elsewhere just clears the pressed look.
        Dim shouldClose As Boolean = _buttonPressed
        _buttonPressed = False
        Me.Invalidate()
        If shouldClose AndAlso GetPrimaryButtonBounds().Contains(ToLogical(e.Location)) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' 產生簡短且明確的倒數按鈕文字。
    ''' </summary>
    Private Shared Function BuildButtonText(ByVal seconds As Integer) As String
        ' Invariant digits keep the count the same under any culture.
        Return "確定（" & seconds.ToString(CultureInfo.InvariantCulture) & "）"
    End Function

End Class

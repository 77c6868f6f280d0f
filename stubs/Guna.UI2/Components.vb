' Stand-in for the non-visual components of the Guna.UI2 WinForms library: Guna2Elipse,
' Guna2DragControl, Guna2BorderlessForm, Guna2ShadowForm, Guna2NotificationPaint,
' Guna2MessageDialog and Guna2Transition (with its AnimatorNS Animation settings). This is a
' stand-in: dragging moves the form, the message dialog is a modal WinForms message box that
' returns the DialogResult, the notification badge is painted on its target, and the transition
' shows and hides controls at once (no animation); corner rounding and shadows are not drawn.

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Guna.UI2.AnimatorNS
Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.AnimatorNS

    Public Enum AnimationType
        Transparent
        Scale
    End Enum

    Public Enum DecorationType
        None
    End Enum

    ' Settings of one animation. The stand-in keeps them; showing and hiding are immediate.
    Public Class Animation
        Public Property AnimateOnlyDifferences As Boolean
        Public Property BlindCoeff As PointF
        Public Property LeafCoeff As Single
        Public Property MaxTime As Single = 1.0F
        Public Property MinTime As Single
        Public Property MosaicCoeff As PointF
        Public Property MosaicShift As PointF
        Public Property MosaicSize As Integer
        Public Property Padding As Padding
        Public Property RotateCoeff As Single
        Public Property RotateLimit As Single
        Public Property ScaleCoeff As PointF
        Public Property SlideCoeff As PointF
        Public Property TimeCoeff As Single
        Public Property TransparencyCoeff As Single
    End Class

End Namespace

Namespace Guna.UI2.WinForms

    ' Moves a form while the left mouse button drags over a control.
    Friend NotInheritable Class FormDragger
        Private ReadOnly _source As Control
        Private ReadOnly _getForm As Func(Of Form)
        Private ReadOnly _getOpacity As Func(Of Double)
        Private _startMouse As Point
        Private _startLocation As Point
        Private _startOpacity As Double = 1.0R
        Private _dragging As Boolean

        Friend Sub New(source As Control, getForm As Func(Of Form), getOpacity As Func(Of Double))
            _source = source
            _getForm = getForm
            _getOpacity = getOpacity
            AddHandler source.MouseDown, AddressOf OnDown
            AddHandler source.MouseMove, AddressOf OnMove
            AddHandler source.MouseUp, AddressOf OnUp
        End Sub

        Friend Sub Detach()
            RemoveHandler _source.MouseDown, AddressOf OnDown
            RemoveHandler _source.MouseMove, AddressOf OnMove
            RemoveHandler _source.MouseUp, AddressOf OnUp
        End Sub

        Private Sub OnDown(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Return
            Dim f = _getForm()
            If f Is Nothing OrElse f.WindowState = FormWindowState.Maximized Then Return
            _startMouse = Control.MousePosition
            _startLocation = f.Location
            _startOpacity = f.Opacity
            _dragging = True
        End Sub

        Private Sub OnMove(sender As Object, e As MouseEventArgs)
            If Not _dragging Then Return
            Dim f = _getForm()
            If f Is Nothing OrElse f.IsDisposed Then _dragging = False : Return
            If (Control.MouseButtons And MouseButtons.Left) = 0 Then OnUp(sender, e) : Return
            Dim p = Control.MousePosition
            Dim dx = p.X - _startMouse.X, dy = p.Y - _startMouse.Y
            If dx = 0 AndAlso dy = 0 Then Return
            Dim o = _getOpacity()
            If o > 0 AndAlso o < 1 AndAlso f.Opacity <> o Then
                Try
                    f.Opacity = o
                Catch ex As Exception
                End Try
            End If
            f.Location = New Point(_startLocation.X + dx, _startLocation.Y + dy)
        End Sub

        Private Sub OnUp(sender As Object, e As MouseEventArgs)
            If Not _dragging Then Return
            _dragging = False
            Dim f = _getForm()
            If f IsNot Nothing AndAlso Not f.IsDisposed AndAlso f.Opacity <> _startOpacity Then
                Try
                    f.Opacity = _startOpacity
                Catch ex As Exception
                End Try
            End If
        End Sub
    End Class

    ' Rounds the corners of its target. Drawing here is plain: the values are kept only.
    Public Class Guna2Elipse
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property BorderRadius As Integer = 10
        Public Property TargetControl As Control
    End Class

    ' Dragging TargetControl with the left mouse button moves the form that holds it.
    Public Class Guna2DragControl
        Inherits Component

        Private _target As Control
        Private _dragger As FormDragger

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ContainerControl As ContainerControl
        Public Property DockIndicatorTransparencyValue As Double = 0.6R
        Public Property DragStartTransparencyValue As Double = 1.0R
        Public Property TransparentWhileDrag As Boolean
        Public Property UseTransparentDrag As Boolean

        Public Property TargetControl As Control
            Get
                Return _target
            End Get
            Set(value As Control)
                If _dragger IsNot Nothing Then _dragger.Detach() : _dragger = Nothing
                _target = value
                If value IsNot Nothing Then
                    _dragger = New FormDragger(value, AddressOf DragForm, Function() If(TransparentWhileDrag, DragStartTransparencyValue, 1.0R))
                End If
            End Set
        End Property

        Private Function DragForm() As Form
            Dim f = TryCast(ContainerControl, Form)
            If f IsNot Nothing Then Return f
            Return If(_target Is Nothing, Nothing, _target.FindForm())
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _dragger IsNot Nothing Then _dragger.Detach() : _dragger = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Makes its form borderless; with DragForm the form moves when its surface is dragged.
    Public Class Guna2BorderlessForm
        Inherits Component

        Private _form As ContainerControl
        Private _dragger As FormDragger
        Private _dragForm As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AnimateWindow As Boolean
        Public Property AnimationInterval As Integer = 100
        Public Property BorderRadius As Integer
        Public Property DockIndicatorTransparencyValue As Double = 0.6R
        Public Property DragStartTransparencyValue As Double = 1.0R
        Public Property HasFormShadow As Boolean = True
        ''' <summary>
        ''' ResizeForm is only kept, so the borderless form cannot be resized by its edges, unlike
        ''' the library's component, which allows edge resizing while ResizeForm is True.
        ''' </summary>
        Public Property ResizeForm As Boolean = True
        Public Property TransparentWhileDrag As Boolean

        Public Property ContainerControl As ContainerControl
            Get
                Return _form
            End Get
            Set(value As ContainerControl)
                _form = value
                Dim f = TryCast(value, Form)
                If f IsNot Nothing Then f.FormBorderStyle = FormBorderStyle.None
                Attach()
            End Set
        End Property

        Public Property DragForm As Boolean
            Get
                Return _dragForm
            End Get
            Set(value As Boolean)
                _dragForm = value
                Attach()
            End Set
        End Property

        Private Sub Attach()
            If _dragger IsNot Nothing Then _dragger.Detach() : _dragger = Nothing
            If _dragForm AndAlso _form IsNot Nothing Then
                _dragger = New FormDragger(_form, Function() TryCast(_form, Form),
                                           Function() If(TransparentWhileDrag, DragStartTransparencyValue, 1.0R))
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _dragger IsNot Nothing Then _dragger.Detach() : _dragger = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Shadow behind a borderless form. The stand-in keeps the form and colour and draws no shadow.
    Public Class Guna2ShadowForm
        Inherits Component

        Public Property ShadowColor As Color = Color.Black

        Private _targetForm As Form

        Public Sub SetShadowForm(form As Form)
            _targetForm = form
        End Sub
    End Class

    ' A small badge with Text painted on its TargetControl while Visible.
    Public Class Guna2NotificationPaint
        Inherits Component

        ' Stand-in controls that draw themselves without raising Paint call PaintBadges instead.
        Private Shared ReadOnly SelfPainted As New Dictionary(Of Control, List(Of Guna2NotificationPaint))

        Private _target As Control
        Private _text As String = "1"
        Private _visible As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Alignment As CustomContentAlignment = CustomContentAlignment.MiddleRight
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderRadius As Integer
        Public Property FillColor As Color = Color.Red
        Public Property Font As Font = New Font("Segoe UI", 7.0F)
        Public Property ForeColor As Color = Color.White
        Public Property Location As Point
        Public Property Offset As Point
        Public Property Size As Size = New Size(18, 18)

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Refresh()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Refresh()
            End Set
        End Property

        Public Property TargetControl As Control
            Get
                Return _target
            End Get
            Set(value As Control)
                If _target IsNot Nothing Then
                    RemoveHandler _target.Paint, AddressOf OnTargetPaint
                    SyncLock SelfPainted
                        If SelfPainted.ContainsKey(_target) Then SelfPainted(_target).Remove(Me)
                    End SyncLock
                End If
                _target = value
                If value Is Nothing Then Return
                If TypeOf value Is Guna2ButtonBase OrElse TypeOf value Is Guna2ImageButton Then
                    SyncLock SelfPainted
                        If Not SelfPainted.ContainsKey(value) Then SelfPainted(value) = New List(Of Guna2NotificationPaint)
                        SelfPainted(value).Add(Me)
                    End SyncLock
                Else
                    AddHandler value.Paint, AddressOf OnTargetPaint
                End If
                Refresh()
            End Set
        End Property

        Friend Shared Sub PaintBadges(target As Control, g As Graphics)
            Dim list As Guna2NotificationPaint() = Nothing
            SyncLock SelfPainted
                If SelfPainted.ContainsKey(target) Then list = SelfPainted(target).ToArray()
            End SyncLock
            If list Is Nothing Then Return
            For Each n In list
                n.Draw(g)
            Next
        End Sub

        Private Sub Refresh()
            If _target IsNot Nothing AndAlso Not _target.IsDisposed Then _target.Invalidate()
        End Sub

        Private Sub OnTargetPaint(sender As Object, e As PaintEventArgs)
            Draw(e.Graphics)
        End Sub

        Private Sub Draw(g As Graphics)
            If Not _visible OrElse _target Is Nothing Then Return
            Dim tw = TextRenderer.MeasureText(If(_text, ""), Font).Width + 4
            Dim w = Math.Max(Size.Width, tw), h = Size.Height
            Dim x As Integer, y As Integer
            ' This stub places the badge at the bottom left only for BottomLeft, and at the middle
            ' right for every other alignment, unlike the library, which places it by the chosen
            ' alignment.
            Select Case Alignment
                Case CustomContentAlignment.BottomLeft
                    x = 0 : y = _target.Height - h
                Case Else
                    x = _target.Width - w : y = (_target.Height - h) \ 2
            End Select
            Dim r As New Rectangle(x + Offset.X, y + Offset.Y, w, h)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using b As New SolidBrush(FillColor)
                If w = h Then g.FillEllipse(b, r) Else g.FillRectangle(b, r)
            End Using
            If BorderColor <> Color.Empty AndAlso BorderColor.A > 0 Then
                Using p As New Pen(BorderColor)
                    g.DrawRectangle(p, r)
                End Using
            End If
            TextRenderer.DrawText(g, _text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then TargetControl = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Message dialog: Show is modal over Parent and returns the button that closed it.
    Public Class Guna2MessageDialog
        Inherits Component

        Public Property Buttons As MessageDialogButtons = MessageDialogButtons.OK
        Public Property Caption As String
        Public Property Icon As MessageDialogIcon = MessageDialogIcon.None
        Public Property Parent As Form
        Public Property Style As MessageDialogStyle = MessageDialogStyle.Default
        Public Property Text As String

        Public Function Show() As DialogResult
            Dim icon As MessageBoxIcon
            Select Case Me.Icon
                Case MessageDialogIcon.Information : icon = MessageBoxIcon.Information
                Case MessageDialogIcon.Warning : icon = MessageBoxIcon.Warning
                Case MessageDialogIcon.Error : icon = MessageBoxIcon.Error
                Case Else : icon = MessageBoxIcon.None
            End Select
            Dim owner As Form = Parent
            If owner IsNot Nothing AndAlso (owner.IsDisposed OrElse Not owner.IsHandleCreated) Then owner = Nothing
            If owner IsNot Nothing Then
                ' Buttons and Style are not used, so the box always has a single OK button and
                ' returns OK; the library's dialog offers the buttons named by Buttons.
                Return MessageBox.Show(owner, If(Text, ""), If(Caption, ""), MessageBoxButtons.OK, icon)
            End If
            Return MessageBox.Show(If(Text, ""), If(Caption, ""), MessageBoxButtons.OK, icon)
        End Function

        Public Function Show(text As String) As DialogResult
            Me.Text = text
            Return Show()
        End Function

        Public Function Show(text As String, caption As String) As DialogResult
            Me.Text = text
            Me.Caption = caption
            Return Show()
        End Function
    End Class

    ' Shows and hides controls. There is no animation here: the control changes at once.
    Public Class Guna2Transition
        Inherits Component

        Private ReadOnly _decorations As New Dictionary(Of Control, DecorationType)

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AnimationType As AnimationType = AnimationType.Transparent
        Public Property Cursor As Cursor
        Public Property DefaultAnimation As New Animation()

        Public Sub SetDecoration(control As Control, decoration As DecorationType)
            If control IsNot Nothing Then _decorations(control) = decoration
        End Sub

        ''' <summary>
        ''' Show returns once Visible is set and ignores parallel and animation, unlike the library,
        ''' where Show starts an animation and returns before it ends, and only ShowSync waits for
        ''' it.
        ''' </summary>
        Public Sub Show(control As Control, Optional parallel As Boolean = False, Optional animation As Animation = Nothing)
            SetVisible(control, True)
        End Sub

        Public Sub Hide(control As Control, Optional parallel As Boolean = False, Optional animation As Animation = Nothing)
            SetVisible(control, False)
        End Sub

        Public Sub ShowSync(control As Control, Optional parallel As Boolean = False, Optional animation As Animation = Nothing)
            SetVisible(control, True)
        End Sub

        Public Sub HideSync(control As Control, Optional parallel As Boolean = False, Optional animation As Animation = Nothing)
            SetVisible(control, False)
        End Sub

        Private Shared Sub SetVisible(control As Control, visible As Boolean)
            If control Is Nothing OrElse control.IsDisposed Then Return
            If control.InvokeRequired Then
                control.Invoke(New Action(Sub() SetVisible(control, visible)))
                Return
            End If
            control.Visible = visible
            control.Update()
        End Sub
    End Class

End Namespace

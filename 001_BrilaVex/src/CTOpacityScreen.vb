''' <summary>
''' Keeps a set of companion windows attached to this form as it moves. Each Move event while the
''' form is visible snaps CTTrading to the same location and places one registered child window at
''' an offset from this form's top-left corner. The child is registered through SetWindowQbject and
''' matched by its Name. Most children sit right of CTTrading's menu panel and below its header; a
''' few are centred or placed by CTTrading's width. Both UpdateWindowPosition functions share
''' LastWindowPositions, so a window is relocated, raised and made topmost only when its computed
''' target changes. SetWinPosition and SetWinPositionNew2 are alternative passes that scan a fixed
''' priority list instead of the registered window.
''' </summary>
Public Class CTOpacityScreen

    ''' <summary>
    ''' Window chosen by SetWindowQbject. While it is Nothing or disposed, SetWinPositionNew only
    ''' moves CTTrading; otherwise its Name property selects the positioning rule.
    ''' </summary>
    Private MyWindow As Form

    ''' <summary>
    ''' Last target location written to each window by UpdateWindowPosition and
    ''' UpdateWindowPosition2, keyed by form instance; a matching entry makes both skip the move and
    ''' the BringToFront call.
    ''' </summary>
    Private LastWindowPositions As New Dictionary(Of Form, Point)
    Private LastWindowPositions2 As New Dictionary(Of Form, Point)
    Private Sub CTOpacityScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Every move of this form re-runs the positioning so the followers track it live; while this
    ''' form is hidden nothing is moved.
    ''' </summary>
    Private Sub CTOpacityScreen_Move(sender As Object, e As EventArgs) Handles Me.Move
        If Me.Visible Then
            SetWinPositionNew()
        End If
    End Sub
    ''' <summary>
    ''' Priority cascade that positions the first visible window in a fixed order and stops there.
    ''' CTTradingModule2, CTFollowTrading, CTGroupStrategyList and CTTradingView are the exceptions:
    ''' when one of them is visible but already TopMost, it is moved and the cascade continues, so
    ''' several windows can move in one call.
    ''' </summary>
    Public Sub SetWinPosition()
        With CTTrading
            .Location = Me.Location
        End With

        With CTActionCenter
            If CTActionCenter.Visible Then
                ' Centres CTActionCenter over this form. The / operator yields a Double, which is
                ' converted to Integer with round-half-to-even: Me.Width 1001 and
                ' CTActionCenter.Width 400 give 300.5, so the X offset is 300.
                .Location = New Point(Me.Location.X + (Me.Width - CTActionCenter.Width) / 2, Me.Location.Y + (Me.Height - CTActionCenter.Height) / 2)
                .BringToFront()
            Else
                With CTBackup
                    If .Visible Then
                        ' Default follower offset, just right of CTTrading's menu panel (plus 6)
                        ' and below its header (plus 3). With this form at (100, 50), pnMenu.Width
                        ' 200 and pnHeader.Height 40, the window lands at (306, 93).
                        .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                        .BringToFront()
                    Else
                        With CTTradingModule2
                            If .Visible Then

                                .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                            End If
                            ' Once TopMost is set here, later calls take the Else path and also
                            ' check the windows further down the chain.
                            If .Visible And Not .TopMost Then
                                .BringToFront()
                                .TopMost = True
                            Else
                                With CTFollowTrading
                                    If .Visible Then
                                        .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                    End If
                                    If .Visible And Not .TopMost Then
                                        .BringToFront()
                                        .TopMost = True
                                    Else
                                        With CTNotify
                                            If .Visible Then
                                                .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                                .BringToFront()
                                            Else
                                                With CTRing
                                                    If .Visible Then
                                                        .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                                        .BringToFront()
                                                    Else
                                                        With CTShortCut
                                                            If .Visible Then

                                                                ' Placement tied to CTTrading's width: with
                                                                ' CTTrading.Width 1200 the window sits 866 pixels
                                                                ' right of and 71 pixels below this form's top-left
                                                                ' corner.
                                                                .Location = New Point(Me.Location.X + CTTrading.Width - 334, Me.Location.Y + 71)
                                                                .BringToFront()

                                                            Else
                                                                With CTMessages
                                                                    If .Visible Then

                                                                        .Location = New Point(Me.Location.X + CTTrading.Width - 334, Me.Location.Y + 71)
                                                                        .BringToFront()

                                                                    Else
                                                                        With CTMessagesNotice
                                                                            If .Visible Then
                                                                                .Location = New Point(Me.Location.X + CTTrading.Width - 334, Me.Location.Y + 71)
                                                                                .BringToFront()
                                                                            Else

                                                                                With CTGroupStrategyList
                                                                                    If .Visible Then

                                                                                        .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                                                                    End If
                                                                                    If .Visible And Not .TopMost Then
                                                                                        .BringToFront()
                                                                                        .TopMost = True
                                                                                    Else

                                                                                        With CTTradingView
                                                                                            If .Visible Then

                                                                                                .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                                                                            End If
                                                                                            If .Visible And Not .TopMost Then
                                                                                                .BringToFront()
                                                                                                .TopMost = True
                                                                                            Else
                                                                                                With CTTradingViewErrorSignal
                                                                                                    If .Visible Then

                                                                                                        .Location = New Point(Me.Location.X + (CTTrading.pnMenu.Width + 6), Me.Location.Y + (CTTrading.pnHeader.Height + 3))
                                                                                                    End If
                                                                                                    If .Visible And Not .TopMost Then
                                                                                                        .BringToFront()
                                                                                                        .TopMost = True
                                                                                                    End If
                                                                                                End With
                                                                                            End If
                                                                                        End With
                                                                                    End If
                                                                                End With
                                                                            End If
                                                                        End With
                                                                    End If
                                                                End With
                                                            End If
                                                        End With
                                                    End If
                                                End With
                                            End If
                                        End With
                                    End If
                                End With
                            End If
                        End With

                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Registers the single window that SetWinPositionNew keeps in place; a later call replaces it.
    ''' </summary>
    Public Sub SetWindowQbject(windowObject As Form)
        MyWindow = windowObject
    End Sub
    ''' <summary>
    ''' Moves CTTrading onto this form before checking for a registered window, then dispatches on
    ''' MyWindow.Name. Apart from CTReportReplyCenter, the window positioned is the matching default
    ''' form instance, not MyWindow itself. A name with no rule leaves everything except CTTrading
    ''' untouched, and the Boolean returned by UpdateWindowPosition is ignored.
    ''' </summary>
    Public Sub SetWinPositionNew()
        CTTrading.Location = Me.Location
        If MyWindow Is Nothing Then Exit Sub
        ' A registered window that has since been disposed is skipped rather than moved.
        If MyWindow.IsDisposed Then Exit Sub

        If MyWindow.Name = "CTReportReplyCenter" Then
            ' Centred with integer division, so an odd size difference truncates: Me.Width 1001
            ' and a 400-wide window give an X offset of 300.
            UpdateWindowPosition(MyWindow, New Point((Me.Width - MyWindow.Width) \ 2, (Me.Height - MyWindow.Height) \ 2))
        Else
            If MyWindow.Name = "CTActionCenter" Then
                UpdateWindowPosition(CTActionCenter, New Point((Me.Width - CTActionCenter.Width) \ 2, (Me.Height - CTActionCenter.Height) \ 2))
            End If
            If MyWindow.Name = "CTTradingModule2" Then
                UpdateWindowPosition(CTTradingModule2)
            End If

            If MyWindow.Name = "CTTradingView" Then
                UpdateWindowPosition(CTTradingView)
            End If

            If MyWindow.Name = "CTTradingViewErrorSignal" Then
                UpdateWindowPosition(CTTradingViewErrorSignal)
            End If

            If MyWindow.Name = "CTNotify" Then
                UpdateWindowPosition(CTNotify)
            End If

            If MyWindow.Name = "CTRing" Then
                UpdateWindowPosition(CTRing)
            End If

            If MyWindow.Name = "CTShortCut" Then
                UpdateWindowPosition(CTShortCut, New Point(CTTrading.Width - 334, 71))
            End If

            If MyWindow.Name = "CTMessages" Then
                UpdateWindowPosition(CTMessages, New Point(CTTrading.Width - 334, 71))
            End If

            If MyWindow.Name = "CTMessagesNotice" Then
                UpdateWindowPosition(CTMessagesNotice, New Point(CTTrading.Width - 334, 71))
            End If


            If MyWindow.Name = "CTGroupStrategyList" Then
                UpdateWindowPosition(CTGroupStrategyList)
            End If


        End If
    End Sub
    ''' <summary>
    ''' Moves the window to this form's location plus an offset, then raises it. Returns False only
    ''' when the window is hidden, and True both after a move and when the target equals the cached
    ''' position, in which case nothing is touched. An omitted offset is the default Point (0, 0),
    ''' so an explicit (0, 0) offset also falls back to the menu and header default.
    ''' </summary>
    Private Function UpdateWindowPosition(window As Form, Optional offset As Point = Nothing) As Boolean
        If Not window.Visible Then Return False

        Dim defaultOffset As New Point(CTTrading.pnMenu.Width + 6, CTTrading.pnHeader.Height + 3)

        Dim targetPos As New Point(Me.Location.X + If(offset = Nothing, defaultOffset, offset).X, Me.Location.Y + If(offset = Nothing, defaultOffset, offset).Y)

        If LastWindowPositions.ContainsKey(window) Then
            If LastWindowPositions(window) = targetPos Then Return True
        End If


        window.Location = targetPos
        ' The cache is updated only here, so a window moved by other code stays where it is until
        ' this computed target changes.
        LastWindowPositions(window) = targetPos

        window.BringToFront()
        If Not window.TopMost Then window.TopMost = True
        Return True
    End Function

    ''' <summary>
    ''' Ignores MyWindow: tries the listed windows in order and positions only the first one that is
    ''' open and visible.
    ''' </summary>
    Public Sub SetWinPositionNew2()
        CTTrading.Location = Me.Location

        Dim forms As Form() = {
            CTActionCenter,
            CTTradingModule2,
            CTTradingView,
            CTNotify,
            CTRing,
            CTShortCut,
            CTMessages,
            CTMessagesNotice,
            CTGroupStrategyList
            }

        ' Windows without an entry pass Nothing and get the default menu and header offset;
        ' CTActionCenter's centring offset is recomputed from the current sizes on each call.
        Dim offsetMap As Dictionary(Of Form, Point) = New Dictionary(Of Form, Point) From {
            {CTActionCenter, New Point((Me.Width - CTActionCenter.Width) \ 2, (Me.Height - CTActionCenter.Height) \ 2)},
            {CTShortCut, New Point(CTTrading.Width - 334, 71)},
            {CTMessages, New Point(CTTrading.Width - 334, 71)},
            {CTMessagesNotice, New Point(CTTrading.Width - 334, 71)}
            }

        For Each frm As Form In forms
            ' UpdateWindowPosition2 also returns True for an unchanged cached target, so a visible
            ' window earlier in the list stops the loop even when it is not moved.
            If UpdateWindowPosition2(frm, If(offsetMap.ContainsKey(frm), offsetMap(frm), Nothing)) Then
                Exit Sub
            End If
        Next


    End Sub

    Private Function UpdateWindowPosition2(window As Form, Optional offset As Point = Nothing) As Boolean
        ' Requires this exact instance, compared by reference, to be among the application's open
        ' forms before its visibility is read.
        Dim isOpen As Boolean = Application.OpenForms.OfType(Of Form).Any(Function(f) f Is window)

        If Not isOpen Then Return False


        If Not window.Visible Then Return False

        Dim defaultOffset As New Point(CTTrading.pnMenu.Width + 6, CTTrading.pnHeader.Height + 3)

        Dim targetPos As New Point(Me.Location.X + If(offset = Nothing, defaultOffset, offset).X, Me.Location.Y + If(offset = Nothing, defaultOffset, offset).Y)

        ' Shares LastWindowPositions with UpdateWindowPosition, so a target cached by either
        ' routine suppresses a repeat move by the other.
        If LastWindowPositions.ContainsKey(window) Then
            If LastWindowPositions(window) = targetPos Then Return True
        End If


        window.Location = targetPos
        LastWindowPositions(window) = targetPos

        window.BringToFront()
        If Not window.TopMost Then window.TopMost = True
        Return True
    End Function


    Private Sub CTOpacityScreen_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
    End Sub
End Class

' Stand-in for the docking-pane ActiveX control (XtremeDockingPane / AxXtremeDockingPane): a plain pane manager over Windows Forms panels and floating forms, with only the members ZenmeLia calls.

Namespace XtremeDockingPane

    <Flags()>
    Public Enum PaneOptions
        xtpPaneNoCloseable = 1
        xtpPaneNoHideable = 2
        xtpPaneNoFloatable = 4
        xtpPaneNoDockable = 8
        PaneNoCloseable = xtpPaneNoCloseable
        PaneNoHideable = xtpPaneNoHideable
    End Enum

    Public Enum DockingDirection
        xtpPaneDockLeft = 1
        xtpPaneDockRight = 2
        xtpPaneDockTop = 3
        xtpPaneDockBottom = 4
        DockLeftOf = xtpPaneDockLeft
        DockRightOf = xtpPaneDockRight
        DockBottomOf = xtpPaneDockBottom
    End Enum

    Public Enum DockingPaneAction
        xtpPaneActionActivated = 1
        xtpPaneActionClosed = 2
    End Enum

    Public Enum DockingContextStickerStyle
        ContextStickersVisioStyle = 1
        StickerStyleVisualStudio2010 = 2
    End Enum

    Public Interface DockingPaneGlobalSettings
        Property License As String
    End Interface

    ''' <summary>Holds the licence text the program sets; it unlocks nothing.</summary>
    Public Class DockingPaneGlobalSettingsClass
        Implements DockingPaneGlobalSettings
        Public Property License As String Implements DockingPaneGlobalSettings.License
    End Class

    Public Class DockingPaneTrackSize
        Public Property Width As Integer
        Public Property Height As Integer
        Public Sub SetSize(ByVal cx As Integer, ByVal cy As Integer)
            Width = cx
            Height = cy
        End Sub
    End Class

    Public Class DockingPaneOptions
        Public Property HideClient As Boolean
        ''' <summary>
        ''' None of these options except HideClient has any effect in this stub. Panes cannot be
        ''' dragged to dock, so no stickers or size cursor appear, and floating windows are plain
        ''' tool windows with no pin button or theme, unlike the control.
        ''' </summary>
        Public Property ShowDockingContextStickers As Boolean
        Public Property ShowFloatingFramePinButton As Boolean
        Public Property ShowSizeCursorWhileDragging As Boolean
        Public Property StickerStyle As DockingContextStickerStyle
        Public Property ThemedFloatingFrames As Boolean
    End Class

    ''' <summary>One pane: a panel with a caption that holds the window given to SetHandle.</summary>
    Public Class Pane
        Friend ReadOnly Manager As AxXtremeDockingPane.AxDockingPane
        Friend ReadOnly Host As New Panel
        Friend ReadOnly Caption As New Label
        Friend ReadOnly CloseButton As New Button
        Friend ReadOnly Client As New Panel
        Friend FloatForm As Form
        Friend Direction As DockingDirection
        Friend Neighbour As Pane
        Friend CX As Integer
        Friend CY As Integer
        Friend FloatRect As Rectangle
        Private m_Title As String = ""
        Private m_Options As PaneOptions
        Private m_Closed As Boolean

        Public ReadOnly Property Id As Integer
        ''' <summary>
        ''' This is stored only: nothing keeps a pane from being laid out smaller than it, while the
        ''' control stops its splitters at the minimum track size.
        ''' </summary>
        Public ReadOnly Property MinTrackSize As New DockingPaneTrackSize
        Public Property Floating As Boolean

        Friend Sub New(ByVal manager As AxXtremeDockingPane.AxDockingPane, ByVal id As Integer)
            Me.Manager = manager
            Me.Id = id
            Host.BorderStyle = BorderStyle.FixedSingle
            Caption.Dock = DockStyle.Top
            Caption.Height = 18
            Caption.BackColor = SystemColors.ActiveCaption
            Caption.ForeColor = SystemColors.ActiveCaptionText
            CloseButton.Text = "x"
            CloseButton.Dock = DockStyle.Right
            CloseButton.Width = 18
            CloseButton.FlatStyle = FlatStyle.Flat
            Caption.Controls.Add(CloseButton)
            Client.Dock = DockStyle.Fill
            Host.Controls.Add(Client)
            Host.Controls.Add(Caption)
            AddHandler CloseButton.Click, Sub() Manager.UserClosed(Me)
            ' Only a click on the caption label raises the activated action. Clicks inside the
            ' pane's window do not, unlike the control, which activates a pane when it takes the
            ' focus.
            AddHandler Caption.Click, Sub() Manager.RaiseAction(Me, XtremeDockingPane.DockingPaneAction.xtpPaneActionActivated)
        End Sub

        Public Property Title As String
            Get
                Return m_Title
            End Get
            Set(ByVal value As String)
                m_Title = If(value, "")
                Caption.Text = m_Title
                If FloatForm IsNot Nothing Then FloatForm.Text = m_Title
            End Set
        End Property

        Public Property Options As PaneOptions
            Get
                Return m_Options
            End Get
            Set(ByVal value As PaneOptions)
                m_Options = value
                ' Only the no-closeable flag does anything here, by hiding the close button. The
                ' hide, float and dock flags change nothing, since this stub has no auto-hide and
                ' no dragging of panes.
                CloseButton.Visible = (value And PaneOptions.xtpPaneNoCloseable) = 0
            End Set
        End Property

        Public ReadOnly Property Closed As Boolean
            Get
                Return m_Closed
            End Get
        End Property

        ''' <summary>Puts the window with this handle into the pane, filling it.</summary>
        Public Sub SetHandle(ByVal hWnd As Integer)
            ' Control.FromHandle finds only windows created by Windows Forms in this process, so
            ' any other handle leaves the pane empty, whereas the control takes in any window
            ' handle.
            Dim child As Control = Control.FromHandle(New IntPtr(hWnd))
            If child Is Nothing Then Exit Sub
            Attach(child)
        End Sub

        Private Const HolderTag As String = "pane window"

        Friend Sub Attach(ByVal child As Control)
            Dim frm As Form = TryCast(child, Form)
            If frm IsNot Nothing Then
                ' A form the program showed on its own before its pane was on the screen leaves the desktop first.
                If frm.TopLevel AndAlso frm.Visible Then frm.Hide()
                ' A maximized form placed inside another window keeps resizing itself under Mono.
                frm.WindowState = FormWindowState.Normal
                frm.FormBorderStyle = FormBorderStyle.None
                frm.TopLevel = False
            End If
            ' Under Mono a form whose window moves to another parent is loaded again, so the form
            ' stays in a panel of its own, which moves from pane to pane.
            Dim holder As Control = child.Parent
            If holder Is Nothing OrElse Not Equals(holder.Tag, HolderTag) Then
                holder = New Panel With {.Dock = DockStyle.Fill, .Tag = HolderTag}
                child.Dock = DockStyle.Fill
                holder.Controls.Add(child)
            End If
            Client.Controls.Clear()
            Client.Controls.Add(holder)
            holder.Visible = True
            child.Visible = True
        End Sub

        Public Sub Close()
            SetClosed(True)
            Manager.RecalcLayout()
        End Sub

        Friend Sub SetClosed(ByVal value As Boolean)
            m_Closed = value
        End Sub

        Friend ReadOnly Property Showing As Boolean
            Get
                Return Not m_Closed AndAlso Not Floating
            End Get
        End Property
    End Class
End Namespace

Namespace AxXtremeDockingPane

    Public Class _DDockingPaneEvents_ActionEvent
        Public action As XtremeDockingPane.DockingPaneAction
        Public pane As XtremeDockingPane.Pane
        Public cancel As Boolean
        Public Sub New(ByVal action As XtremeDockingPane.DockingPaneAction, ByVal pane As XtremeDockingPane.Pane, ByVal cancel As Boolean)
            Me.action = action
            Me.pane = pane
            Me.cancel = cancel
        End Sub
    End Class

    Public Class _DDockingPaneEvents_GetClientBordersWidthEvent
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            Me.left = left
            Me.top = top
            Me.right = right
            Me.bottom = bottom
        End Sub
    End Class

    Public Delegate Sub _DDockingPaneEvents_ActionEventHandler(ByVal sender As Object, ByVal e As _DDockingPaneEvents_ActionEvent)
    Public Delegate Sub _DDockingPaneEvents_GetClientBordersWidthEventHandler(ByVal sender As Object, ByVal e As _DDockingPaneEvents_GetClientBordersWidthEvent)

    ''' <summary>
    ''' The pane manager. Panes docked to the frame share the client area of the form the manager sits
    ''' on (less the borders its GetClientBordersWidth handler asks for), in proportion to the sizes
    ''' they were docked with; a pane docked beside another splits that pane's place. Floating panes
    ''' live in small tool windows. SaveState/LoadState keep the layout in the user registry under
    ''' Software\app\section\key.
    ''' </summary>
    Public Class AxDockingPane
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly m_Panes As New List(Of XtremeDockingPane.Pane)
        Private m_HostForm As Control

        Public Event Action As _DDockingPaneEvents_ActionEventHandler
        Public Event DockChanged As EventHandler
        Public Event GetClientBordersWidth As _DDockingPaneEvents_GetClientBordersWidthEventHandler

        Public ReadOnly Property Options As New XtremeDockingPane.DockingPaneOptions
        Public Property OcxState As AxHost.State

        Public Sub New()
            Visible = False
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If m_HostForm IsNot Nothing Then
                RemoveHandler m_HostForm.Resize, AddressOf HostResized
                RemoveHandler m_HostForm.VisibleChanged, AddressOf HostVisibleChanged
                If TypeOf m_HostForm Is Form Then RemoveHandler CType(m_HostForm, Form).Shown, AddressOf HostVisibleChanged
            End If
            m_HostForm = Parent
            If m_HostForm IsNot Nothing Then
                AddHandler m_HostForm.Resize, AddressOf HostResized
                ' A frame form is on the screen once its Load has ended (Shown); a message box shown
                ' during Load lets the messages run while the frame is not yet on the screen.
                If TypeOf m_HostForm Is Form Then AddHandler CType(m_HostForm, Form).Shown, AddressOf HostVisibleChanged Else AddHandler m_HostForm.VisibleChanged, AddressOf HostVisibleChanged
            End If
        End Sub

        Private Sub HostResized(ByVal sender As Object, ByVal e As EventArgs)
            RecalcLayout()
        End Sub

        Private m_Shown As Boolean

        Private Sub HostVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_HostForm Is Nothing OrElse Not m_HostForm.Visible OrElse m_Shown Then Exit Sub
            ' The panes are laid out again after the frame has been drawn.
            m_HostForm.BeginInvoke(New MethodInvoker(AddressOf LayoutShown))
        End Sub

        Private Sub LayoutShown()
            m_Shown = True
            RecalcLayout()
        End Sub

        Public Function CreatePane(ByVal id As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal direction As XtremeDockingPane.DockingDirection, ByVal neighbour As Object) As XtremeDockingPane.Pane
            Dim p As New XtremeDockingPane.Pane(Me, id)
            p.CX = cx
            p.CY = cy
            p.Direction = direction
            p.Neighbour = TryCast(neighbour, XtremeDockingPane.Pane)
            m_Panes.Add(p)
            RecalcLayout()
            Return p
        End Function

        Public Function FindPane(ByVal id As Integer) As XtremeDockingPane.Pane
            Return m_Panes.Find(Function(p) p.Id = id)
        End Function

        Public Sub DestroyPane(ByVal pane As XtremeDockingPane.Pane)
            If pane Is Nothing OrElse Not m_Panes.Remove(pane) Then Exit Sub
            For Each other As XtremeDockingPane.Pane In m_Panes
                If other.Neighbour Is pane Then other.Neighbour = pane.Neighbour
            Next
            For Each child As Control In pane.Client.Controls.Cast(Of Control).ToList()
                child.Visible = False
                pane.Client.Controls.Remove(child)
            Next
            If pane.Host.Parent IsNot Nothing Then pane.Host.Parent.Controls.Remove(pane.Host)
            If pane.FloatForm IsNot Nothing Then pane.FloatForm.Dispose()
            pane.Host.Dispose()
            RecalcLayout()
            RaiseEvent DockChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub ShowPane(ByVal id As Integer)
            Dim p As XtremeDockingPane.Pane = FindPane(id)
            If p Is Nothing Then Exit Sub
            p.SetClosed(False)
            RecalcLayout()
            p.Host.BringToFront()
            RaiseAction(p, XtremeDockingPane.DockingPaneAction.xtpPaneActionActivated)
            RaiseEvent DockChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub DockPane(ByVal pane As XtremeDockingPane.Pane, ByVal cx As Integer, ByVal cy As Integer, ByVal direction As XtremeDockingPane.DockingDirection, ByVal neighbour As Object)
            If pane Is Nothing Then Exit Sub
            pane.CX = cx
            pane.CY = cy
            pane.Direction = direction
            pane.Neighbour = TryCast(neighbour, XtremeDockingPane.Pane)
            If pane.Neighbour Is pane Then pane.Neighbour = Nothing
            pane.Floating = False
            ' A re-docked pane is laid out after the panes already docked.
            m_Panes.Remove(pane)
            m_Panes.Add(pane)
            RecalcLayout()
            RaiseEvent DockChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub FloatPane(ByVal pane As XtremeDockingPane.Pane, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            If pane Is Nothing Then Exit Sub
            pane.Floating = True
            pane.FloatRect = Rectangle.FromLTRB(left, top, Math.Max(right, left + 50), Math.Max(bottom, top + 50))
            RecalcLayout()
            RaiseEvent DockChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub NormalizeSplitters()
            RecalcLayout()
        End Sub

        Public Sub UpdatePanes()
            RecalcLayout()
        End Sub

        Friend Sub RaiseAction(ByVal pane As XtremeDockingPane.Pane, ByVal action As XtremeDockingPane.DockingPaneAction)
            ' The cancel flag is never read back after the event, so a handler that sets it cannot
            ' stop anything. UserClosed has already closed the pane before the closed action is
            ' raised, while the control lets a handler cancel the action.
            RaiseEvent Action(Me, New _DDockingPaneEvents_ActionEvent(action, pane, False))
        End Sub

        Friend Sub UserClosed(ByVal pane As XtremeDockingPane.Pane)
            pane.Close()
            RaiseAction(pane, XtremeDockingPane.DockingPaneAction.xtpPaneActionClosed)
            RaiseEvent DockChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Places every pane: docked ones in the client area, floating ones in their own window.</summary>
        Public Sub RecalcLayout()
            If m_HostForm Is Nothing OrElse m_InLayout Then Exit Sub
            m_InLayout = True
            Try
                PlacePanes()
            Finally
                m_InLayout = False
            End Try
        End Sub

        ''' <summary>True while the panes are being placed: a window that resizes its frame then starts no second layout.</summary>
        Private m_InLayout As Boolean

        Private Sub PlacePanes()
            Dim borders As New _DDockingPaneEvents_GetClientBordersWidthEvent(0, 0, 0, 0)
            RaiseEvent GetClientBordersWidth(Me, borders)
            Dim area As Rectangle = m_HostForm.ClientRectangle
            area = Rectangle.FromLTRB(area.Left + borders.left, area.Top + borders.top, Math.Max(area.Left + borders.left, area.Right - borders.right), Math.Max(area.Top + borders.top, area.Bottom - borders.bottom))

            For Each p As XtremeDockingPane.Pane In m_Panes
                If p.Floating AndAlso Not p.Closed Then
                    If p.FloatForm Is Nothing Then
                        p.FloatForm = New Form With {.FormBorderStyle = FormBorderStyle.SizableToolWindow, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .Text = p.Title}
                        AddHandler p.FloatForm.FormClosing, Sub(s, ev)
                                                                 ev.Cancel = True
                                                                 UserClosed(p)
                                                             End Sub
                    End If
                    If p.Host.Parent IsNot p.FloatForm Then
                        p.FloatForm.Controls.Add(p.Host)
                        p.Host.Dock = DockStyle.Fill
                        p.FloatForm.Bounds = p.FloatRect
                    End If
                    Dim owner As Form = TryCast(m_HostForm, Form)
                    If owner IsNot Nothing AndAlso p.FloatForm.Owner Is Nothing Then p.FloatForm.Owner = owner
                    p.Host.Visible = True
                    If Not p.FloatForm.Visible AndAlso m_HostForm.Visible Then p.FloatForm.Show()
                Else
                    If p.FloatForm IsNot Nothing Then p.FloatForm.Hide()
                    If p.Host.Parent IsNot m_HostForm Then
                        p.Host.Dock = DockStyle.None
                        m_HostForm.Controls.Add(p.Host)
                    End If
                    p.Host.Visible = Not p.Closed
                End If
            Next

            ' A frame with no client area (minimized) keeps the panes where they are: a form in a
            ' window of no size is never mapped under Mono and keeps re-showing itself.
            If area.Width <= 0 OrElse area.Height <= 0 Then Exit Sub

            ' Panes docked to the frame take their side of what is left, in order; each leaves room
            ' for the panes docked after it, whatever side they take.
            Dim remaining As Rectangle = area
            Dim roots As List(Of XtremeDockingPane.Pane) = m_Panes.FindAll(Function(p) p.Neighbour Is Nothing OrElse Not m_Panes.Contains(p.Neighbour))
            For i As Integer = 0 To roots.Count - 1
                Dim p As XtremeDockingPane.Pane = roots(i)
                If Not HasShowing(p) Then Continue For
                Dim horizontal As Boolean = IsHorizontal(p.Direction)
                Dim later As Integer = 0
                For j As Integer = i + 1 To roots.Count - 1
                    If HasShowing(roots(j)) Then later += Extent(roots(j), horizontal)
                Next
                Dim own As Integer = Extent(p, horizontal)
                Dim share As Double = own / Math.Max(1, own + later + If(Options.HideClient, 0, own))
                Dim part As Rectangle
                If horizontal Then
                    Dim w As Integer = CInt(remaining.Width * share)
                    If p.Direction = XtremeDockingPane.DockingDirection.xtpPaneDockRight Then
                        part = New Rectangle(remaining.Right - w, remaining.Top, w, remaining.Height)
                    Else
                        part = New Rectangle(remaining.Left, remaining.Top, w, remaining.Height)
                        remaining.X += w
                    End If
                    remaining.Width -= w
                Else
                    Dim h As Integer = CInt(remaining.Height * share)
                    If p.Direction = XtremeDockingPane.DockingDirection.xtpPaneDockBottom Then
                        part = New Rectangle(remaining.Left, remaining.Bottom - h, remaining.Width, h)
                    Else
                        part = New Rectangle(remaining.Left, remaining.Top, remaining.Width, h)
                        remaining.Y += h
                    End If
                    remaining.Height -= h
                End If
                Place(p, part)
            Next
        End Sub

        Private Shared Function IsHorizontal(ByVal d As XtremeDockingPane.DockingDirection) As Boolean
            Return d = XtremeDockingPane.DockingDirection.xtpPaneDockLeft OrElse d = XtremeDockingPane.DockingDirection.xtpPaneDockRight
        End Function

        Private Shared Function Extent(ByVal p As XtremeDockingPane.Pane, ByVal horizontal As Boolean) As Integer
            Return Math.Max(1, If(horizontal, p.CX, p.CY))
        End Function

        Private Function Children(ByVal p As XtremeDockingPane.Pane) As List(Of XtremeDockingPane.Pane)
            Return m_Panes.FindAll(Function(c) c.Neighbour Is p)
        End Function

        Private Function HasShowing(ByVal p As XtremeDockingPane.Pane) As Boolean
            If p.Showing Then Return True
            For Each c As XtremeDockingPane.Pane In Children(p)
                If HasShowing(c) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Gives a pane its place, splitting it with the panes docked beside it.</summary>
        Private Sub Place(ByVal p As XtremeDockingPane.Pane, ByVal rect As Rectangle)
            Dim kids As List(Of XtremeDockingPane.Pane) = Children(p).FindAll(Function(c) HasShowing(c))
            If Not p.Showing Then
                ' A hidden pane hands its place to the first pane docked beside it.
                If kids.Count = 0 Then Exit Sub
                Dim heir As XtremeDockingPane.Pane = kids(0)
                kids.RemoveAt(0)
                Dim rest As Rectangle = rect
                For Each c As XtremeDockingPane.Pane In kids
                    rest = SplitOff(heir, c, rest)
                Next
                Place(heir, rest)
                Exit Sub
            End If
            For Each c As XtremeDockingPane.Pane In kids
                rect = SplitOff(p, c, rect)
            Next
            rect.Width = Math.Max(1, rect.Width)
            rect.Height = Math.Max(1, rect.Height)
            If p.Host.Bounds <> rect Then p.Host.Bounds = rect
        End Sub

        Private Function SplitOff(ByVal owner As XtremeDockingPane.Pane, ByVal c As XtremeDockingPane.Pane, ByVal rect As Rectangle) As Rectangle
            Dim horizontal As Boolean = IsHorizontal(c.Direction)
            Dim share As Double = Extent(c, horizontal) / (Extent(c, horizontal) + Extent(owner, horizontal))
            Dim part As Rectangle
            If horizontal Then
                Dim w As Integer = CInt(rect.Width * share)
                If c.Direction = XtremeDockingPane.DockingDirection.xtpPaneDockLeft Then
                    part = New Rectangle(rect.Left, rect.Top, w, rect.Height)
                    rect = Rectangle.FromLTRB(rect.Left + w, rect.Top, rect.Right, rect.Bottom)
                Else
                    part = New Rectangle(rect.Right - w, rect.Top, w, rect.Height)
                    rect.Width -= w
                End If
            Else
                Dim h As Integer = CInt(rect.Height * share)
                If c.Direction = XtremeDockingPane.DockingDirection.xtpPaneDockTop Then
                    part = New Rectangle(rect.Left, rect.Top, rect.Width, h)
                    rect = Rectangle.FromLTRB(rect.Left, rect.Top + h, rect.Right, rect.Bottom)
                Else
                    part = New Rectangle(rect.Left, rect.Bottom - h, rect.Width, h)
                    rect.Height -= h
                End If
            End If
            Place(c, part)
            Return rect
        End Function

        Private Shared Function StateKey(ByVal app As String, ByVal section As String, ByVal key As String) As String
            Return "Software\" & app & "\" & section & "\" & key
        End Function

        ''' <summary>Writes each pane (id, docking, sizes, closed, floating place, title) to the registry.</summary>
        Public Sub SaveState(ByVal app As String, ByVal section As String, ByVal key As String)
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(StateKey(app, section, key))
                Dim lines As New List(Of String)
                For Each p As XtremeDockingPane.Pane In m_Panes
                    Dim r As Rectangle = If(p.FloatForm IsNot Nothing AndAlso p.Floating, p.FloatForm.Bounds, p.FloatRect)
                    lines.Add(String.Join(",", New String() {p.Id.ToString(), CInt(p.Direction).ToString(), If(p.Neighbour Is Nothing, "0", p.Neighbour.Id.ToString()), p.CX.ToString(), p.CY.ToString(), If(p.Closed, "1", "0"), If(p.Floating, "1", "0"), r.Left.ToString(), r.Top.ToString(), r.Right.ToString(), r.Bottom.ToString(), CInt(p.Options).ToString()}))
                Next
                rk.SetValue("Panes", String.Join(";", lines))
            End Using
        End Sub

        ''' <summary>Brings back the panes SaveState wrote; with nothing saved the panes stay as they are.</summary>
        Public Sub LoadState(ByVal app As String, ByVal section As String, ByVal key As String)
            Dim saved As String
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(StateKey(app, section, key))
                If rk Is Nothing Then Exit Sub
                saved = TryCast(rk.GetValue("Panes"), String)
            End Using
            If saved Is Nothing Then Exit Sub
            For Each p As XtremeDockingPane.Pane In m_Panes.ToList()
                DestroyPane(p)
            Next
            Dim neighbours As New Dictionary(Of XtremeDockingPane.Pane, Integer)
            For Each line As String In saved.Split(";"c)
                Dim f() As String = line.Split(","c)
                If f.Length < 12 Then Continue For
                Dim p As New XtremeDockingPane.Pane(Me, CInt(f(0)))
                p.Direction = CType(CInt(f(1)), XtremeDockingPane.DockingDirection)
                neighbours(p) = CInt(f(2))
                p.CX = CInt(f(3))
                p.CY = CInt(f(4))
                p.SetClosed(f(5) = "1")
                p.Floating = f(6) = "1"
                p.FloatRect = Rectangle.FromLTRB(CInt(f(7)), CInt(f(8)), CInt(f(9)), CInt(f(10)))
                p.Options = CType(CInt(f(11)), XtremeDockingPane.PaneOptions)
                m_Panes.Add(p)
            Next
            For Each kv As KeyValuePair(Of XtremeDockingPane.Pane, Integer) In neighbours
                If kv.Value <> 0 Then kv.Key.Neighbour = FindPane(kv.Value)
            Next
            RecalcLayout()
        End Sub
    End Class
End Namespace

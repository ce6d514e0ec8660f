' Stand-in for the command-bars ActiveX control (XtremeCommandBars / AxXtremeCommandBars): tool bars as Windows Forms tool strips raising Execute and Update with their control ids, with only the members ZenmeLia calls.

Namespace XtremeCommandBars

    Public Enum XTPControlType
        xtpControlButton = 1
    End Enum

    Public Enum XTPImageState
        xtpImageNormal = 0
    End Enum

    Public Enum XTPBarPosition
        xtpBarTop = 0
    End Enum

    Public Enum XTPButtonStyle
        xtpButtonIcon = 1
    End Enum

    Public Interface CommandBarsGlobalSettings
        Property License As String
    End Interface

    ''' <summary>Holds the licence text the program sets; it unlocks nothing.</summary>
    Public Class CommandBarsGlobalSettingsClass
        Implements CommandBarsGlobalSettings
        Public Property License As String Implements CommandBarsGlobalSettings.License
    End Class

    Public Class CommandBarsOptions
        Public Property ShowExpandButtonAlways As Boolean
        Public Property UseDisabledIcons As Boolean
        Public Property UseFadedIcons As Boolean
        Friend IconSize As New Size(16, 16)
        ''' <summary>
        ''' The largeIcons flag is ignored, so one icon size serves every bar, while the control
        ''' keeps separate sizes for large and small icons.
        ''' </summary>
        Public Sub SetIconSize(ByVal largeIcons As Boolean, ByVal cx As Integer, ByVal cy As Integer)
            IconSize = New Size(cx, cy)
        End Sub
    End Class

    ''' <summary>Images by command id, as the image manager holds them.</summary>
    Public Class ImageManagerIcons
        Friend ReadOnly Images As New Dictionary(Of Integer, Image)

        ''' <summary>
        ''' The state argument is ignored here, so a later load for the same id replaces the image
        ''' whatever state it names; the control keeps a separate image for each state, such as
        ''' disabled or hot.
        ''' </summary>
        Public Sub LoadBitmap(ByVal path As String, ByVal id As Integer, ByVal state As XTPImageState)
            Dim img As Image = LoadImage(path)
            If img IsNot Nothing Then Images(id) = img
        End Sub

        Public Sub LoadIcon(ByVal path As String, ByVal id As Integer, ByVal state As XTPImageState)
            Dim img As Image = Nothing
            Try
                If IO.File.Exists(path) Then
                    Using ico As New Icon(path, 16, 16)
                        img = ico.ToBitmap()
                    End Using
                End If
            Catch ex As Exception
                img = LoadImage(path)
            End Try
            If img IsNot Nothing Then Images(id) = img
        End Sub

        Public Sub AddBitmap(ByVal hBitmap As Integer, ByVal id As Integer, ByVal state As XTPImageState, ByVal alphaBitmap As Boolean)
            ' Under Mono an HBITMAP is a full native pointer that the Integer has cut short; reading it
            ' would crash the process, so such a button keeps no icon.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso IntPtr.Size > 4 Then Exit Sub
            Try
                Images(id) = Image.FromHbitmap(New IntPtr(hBitmap))
            Catch ex As Exception
            End Try
        End Sub

        Public Sub RemoveIcon(ByVal id As Integer)
            Images.Remove(id)
        End Sub

        Private Shared Function LoadImage(ByVal path As String) As Image
            Try
                ' Backslash paths are the program's own; they are read with the platform separator.
                Dim p As String = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
                If Not IO.File.Exists(p) Then Return Nothing
                Using fs As New IO.FileStream(p, IO.FileMode.Open, IO.FileAccess.Read)
                    Return New Bitmap(Image.FromStream(fs))
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

    Public Class CommandBarControl
        Friend ReadOnly Button As New ToolStripButton
        Public ReadOnly Property Id As Integer
        Public Property Parameter As String = ""
        ''' <summary>
        ''' This is read only while Add attaches the button, which happens before the caller can set
        ''' it. Setting BeginGroup on a returned control therefore never draws a separator in this
        ''' stub, while in the control it starts a new group with a separator.
        ''' </summary>
        Public Property BeginGroup As Boolean
        Public Property Style As XTPButtonStyle
        ''' <summary>
        ''' Changing Caption after the control is created leaves the button's text and tooltip as
        ''' they were, unlike the control, where the shown caption follows the property.
        ''' </summary>
        Public Property Caption As String

        Friend Sub New(ByVal id As Integer, ByVal caption As String)
            Me.Id = id
            Me.Caption = caption
            Button.Text = caption
            Button.ToolTipText = caption
        End Sub

        Public Property DescriptionText As String
            Get
                Return Button.ToolTipText
            End Get
            Set(ByVal value As String)
                If Not String.IsNullOrEmpty(value) Then Button.ToolTipText = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Button.Enabled
            End Get
            Set(ByVal value As Boolean)
                Button.Enabled = value
            End Set
        End Property
    End Class

    Public Class CommandBarControls
        Private ReadOnly m_Bar As CommandBar
        Private ReadOnly m_Items As New List(Of CommandBarControl)

        Friend Sub New(ByVal bar As CommandBar)
            m_Bar = bar
        End Sub

        ''' <summary>
        ''' The control type and the before and temporary arguments are ignored. Every control
        ''' becomes a plain button appended at the end of the bar, whereas the control creates the
        ''' requested kind of control and inserts it before the given position.
        ''' </summary>
        Public Function Add(ByVal type As XTPControlType, ByVal id As Integer, ByVal caption As String, Optional ByVal before As Object = -1, Optional ByVal temporary As Object = False) As CommandBarControl
            Dim c As New CommandBarControl(id, caption)
            m_Items.Add(c)
            m_Bar.AddControl(c)
            Return c
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As CommandBarControl
            Get
                Return m_Items(index - 1)
            End Get
        End Property

        Friend ReadOnly Property All As List(Of CommandBarControl)
            Get
                Return m_Items
            End Get
        End Property
    End Class

    ''' <summary>One tool bar: a tool strip on the frame, placed in a row at an x offset.</summary>
    Public Class CommandBar
        Friend ReadOnly Strip As New ToolStrip
        Friend ReadOnly Frame As AxXtremeCommandBars.AxCommandBarsFrame
        Friend Row As Integer
        Friend X As Integer
        Public ReadOnly Property Controls As CommandBarControls
        ''' <summary>
        ''' The position is stored only. Every bar is laid out in rows from the top of the frame
        ''' whatever position it is given, while the control docks a bar at the side its position
        ''' names.
        ''' </summary>
        Public Property Position As XTPBarPosition
        Public ReadOnly Property Title As String

        Friend Sub New(ByVal frame As AxXtremeCommandBars.AxCommandBarsFrame, ByVal title As String, ByVal position As XTPBarPosition)
            Me.Frame = frame
            Me.Title = title
            Me.Position = position
            Controls = New CommandBarControls(Me)
            Strip.Dock = DockStyle.None
            Strip.GripStyle = ToolStripGripStyle.Visible
            Strip.AutoSize = True
            Strip.Text = title
        End Sub

        Friend Sub AddControl(ByVal c As CommandBarControl)
            If c.BeginGroup AndAlso Strip.Items.Count > 0 Then Strip.Items.Add(New ToolStripSeparator)
            Strip.Items.Add(c.Button)
            AddHandler c.Button.Click, Sub() Frame.OnExecute(c)
            Frame.ApplyIcon(c)
            Frame.RecalcLayout()
        End Sub

        Public Property Visible As Boolean
            Get
                Return Strip.Visible
            End Get
            Set(ByVal value As Boolean)
                Strip.Visible = value
                Frame.RecalcLayout()
            End Set
        End Property

        Public Sub Delete()
            Frame.RemoveBar(Me)
        End Sub

        ''' <summary>The bar's rectangle in the frame's coordinates, the ones DockToolBar takes.</summary>
        Public Sub GetWindowRect(ByRef left As Integer, ByRef top As Integer, ByRef right As Integer, ByRef bottom As Integer)
            left = Strip.Left
            top = Strip.Top
            right = Strip.Right
            bottom = Strip.Bottom
        End Sub
    End Class
End Namespace

Namespace AxXtremeCommandBars

    Public Class _DCommandBarsFrameEvents_ExecuteEvent
        Public control As XtremeCommandBars.CommandBarControl
        Public Sub New(ByVal control As XtremeCommandBars.CommandBarControl)
            Me.control = control
        End Sub
    End Class

    Public Class _DCommandBarsFrameEvents_UpdateEvent
        Public control As XtremeCommandBars.CommandBarControl
        Public Sub New(ByVal control As XtremeCommandBars.CommandBarControl)
            Me.control = control
        End Sub
    End Class

    Public Delegate Sub _DCommandBarsFrameEvents_ExecuteEventHandler(ByVal sender As Object, ByVal e As _DCommandBarsFrameEvents_ExecuteEvent)
    Public Delegate Sub _DCommandBarsFrameEvents_UpdateEventHandler(ByVal sender As Object, ByVal e As _DCommandBarsFrameEvents_UpdateEvent)

    ''' <summary>
    ''' The bar frame: holds the tool bars in rows, raises Execute when a button is clicked and
    ''' UpdateEvent for every button while idle (four times a second) so the program can enable them.
    ''' SaveCommandBars/LoadCommandBars keep each bar's row, place and visibility in the user
    ''' registry under Software\app\section\key.
    ''' </summary>
    Public Class AxCommandBarsFrame
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly m_Bars As New List(Of XtremeCommandBars.CommandBar)
        Private WithEvents m_UpdateTimer As New Timer With {.Interval = 250}
        Private m_Icons As XtremeCommandBars.ImageManagerIcons

        Public Event Execute As _DCommandBarsFrameEvents_ExecuteEventHandler
        Public Event UpdateEvent As _DCommandBarsFrameEvents_UpdateEventHandler

        Public ReadOnly Property Options As New XtremeCommandBars.CommandBarsOptions
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            m_UpdateTimer.Start()
        End Sub

        Public Property Icons As XtremeCommandBars.ImageManagerIcons
            Get
                Return m_Icons
            End Get
            Set(ByVal value As XtremeCommandBars.ImageManagerIcons)
                m_Icons = value
                For Each bar As XtremeCommandBars.CommandBar In m_Bars
                    For Each c As XtremeCommandBars.CommandBarControl In bar.Controls.All
                        ApplyIcon(c)
                    Next
                Next
            End Set
        End Property

        Public Function Add(ByVal name As String, ByVal position As XtremeCommandBars.XTPBarPosition) As XtremeCommandBars.CommandBar
            Dim bar As New XtremeCommandBars.CommandBar(Me, name, position)
            bar.Row = If(m_Bars.Count = 0, 0, m_Bars.Max(Function(b) b.Row))
            bar.X = Integer.MaxValue
            m_Bars.Add(bar)
            Controls.Add(bar.Strip)
            RecalcLayout()
            Return bar
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_Bars.Count
            End Get
        End Property

        Public ReadOnly Property Item(ByVal index As Integer) As XtremeCommandBars.CommandBar
            Get
                Return m_Bars(index - 1)
            End Get
        End Property

        Public Sub DeleteAll()
            For Each bar As XtremeCommandBars.CommandBar In m_Bars.ToList()
                RemoveBar(bar)
            Next
        End Sub

        Friend Sub RemoveBar(ByVal bar As XtremeCommandBars.CommandBar)
            m_Bars.Remove(bar)
            Controls.Remove(bar.Strip)
            bar.Strip.Dispose()
            RecalcLayout()
        End Sub

        ''' <summary>Docks a bar at x in the row that holds y (frame coordinates).</summary>
        Public Sub DockToolBar(ByVal bar As XtremeCommandBars.CommandBar, ByVal left As Integer, ByVal top As Integer, ByVal position As XtremeCommandBars.XTPBarPosition)
            If bar Is Nothing Then Exit Sub
            bar.Position = position
            bar.X = Math.Max(0, left)
            bar.Row = Math.Max(0, top) \ RowHeight()
            RecalcLayout()
        End Sub

        Private Function RowHeight() As Integer
            Return Math.Max(Options.IconSize.Height + 9, 25)
        End Function

        ''' <summary>Lays the visible bars out row by row, left to right, and sizes the frame to them.</summary>
        Public Sub RecalcLayout()
            Dim rows As Integer = 0
            Dim y As Integer = 0
            For Each rowBars In m_Bars.Where(Function(b) b.Strip.Visible).GroupBy(Function(b) b.Row).OrderBy(Function(g) g.Key)
                Dim x As Integer = 0
                Dim h As Integer = RowHeight()
                For Each bar As XtremeCommandBars.CommandBar In rowBars.OrderBy(Function(b) b.X)
                    x = Math.Max(x, If(bar.X = Integer.MaxValue, 0, bar.X))
                    bar.Strip.Location = New Point(x, y)
                    x = bar.Strip.Right
                    h = Math.Max(h, bar.Strip.Height)
                Next
                y += h
                rows += 1
            Next
            If rows > 0 AndAlso Height <> y Then Height = y
        End Sub

        Friend Sub ApplyIcon(ByVal c As XtremeCommandBars.CommandBarControl)
            Dim img As Image = Nothing
            If m_Icons IsNot Nothing AndAlso m_Icons.Images.TryGetValue(c.Id, img) Then
                c.Button.Image = img
                c.Button.DisplayStyle = If(c.Style = XtremeCommandBars.XTPButtonStyle.xtpButtonIcon, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText)
            Else
                c.Button.DisplayStyle = ToolStripItemDisplayStyle.Text
            End If
        End Sub

        Friend Sub OnExecute(ByVal c As XtremeCommandBars.CommandBarControl)
            RaiseEvent Execute(Me, New _DCommandBarsFrameEvents_ExecuteEvent(c))
        End Sub

        Private Sub m_UpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_UpdateTimer.Tick
            If Not Visible Then Exit Sub
            m_UpdateTimer.Stop()
            Try
                For Each bar As XtremeCommandBars.CommandBar In m_Bars.ToList()
                    If Not bar.Strip.Visible Then Continue For
                    For Each c As XtremeCommandBars.CommandBarControl In bar.Controls.All.ToList()
                        ApplyIcon(c)
                        RaiseEvent UpdateEvent(Me, New _DCommandBarsFrameEvents_UpdateEvent(c))
                    Next
                Next
            Finally
                If Not IsDisposed Then m_UpdateTimer.Start()
            End Try
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_UpdateTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Shared Function StateKey(ByVal app As String, ByVal section As String, ByVal key As String) As String
            Return "Software\" & app & "\" & section & "\" & key
        End Function

        Public Sub SaveCommandBars(ByVal app As String, ByVal section As String, ByVal key As String)
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(StateKey(app, section, key))
                Dim lines As New List(Of String)
                For Each bar As XtremeCommandBars.CommandBar In m_Bars
                    lines.Add(String.Join(vbTab, New String() {bar.Title, bar.Row.ToString(), bar.Strip.Left.ToString(), If(bar.Strip.Visible, "1", "0")}))
                Next
                rk.SetValue("Bars", String.Join(vbLf, lines))
            End Using
        End Sub

        ''' <summary>Puts the bars that exist back where SaveCommandBars found bars of the same title.</summary>
        Public Sub LoadCommandBars(ByVal app As String, ByVal section As String, ByVal key As String)
            Dim saved As String
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(StateKey(app, section, key))
                If rk Is Nothing Then Exit Sub
                saved = TryCast(rk.GetValue("Bars"), String)
            End Using
            If saved Is Nothing Then Exit Sub
            For Each line As String In saved.Split(ChrW(10))
                Dim f() As String = line.Split(ChrW(9))
                If f.Length < 4 Then Continue For
                Dim bar As XtremeCommandBars.CommandBar = m_Bars.Find(Function(b) b.Title = f(0))
                If bar Is Nothing Then Continue For
                bar.Row = CInt(f(1))
                bar.X = CInt(f(2))
                bar.Strip.Visible = f(3) = "1"
            Next
            RecalcLayout()
        End Sub
    End Class

    ''' <summary>The image manager: an invisible holder of the icons by command id.</summary>
    Public Class AxImageManager
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property Icons As New XtremeCommandBars.ImageManagerIcons
        Public Property OcxState As AxHost.State

        Public Sub New()
            Visible = False
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

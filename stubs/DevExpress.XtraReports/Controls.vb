' Stand-in for the report library's object model (DevExpress.XtraReports.UI) as ZenmeLia names it: controls, bands, tables and bindings as plain properties; only the members it uses.

Namespace DevExpress.XtraReports.UI

    Public Class StylePriority
        Public Property UseBorders As Boolean = True
        Public Property UseFont As Boolean = True
        Public Property UsePadding As Boolean = True
        Public Property UseTextAlignment As Boolean = True
    End Class

    ''' <summary>Ties a property of a control (only "Text" is printed) to a column of the report's data.</summary>
    Public Class XRBinding
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property DataSource As Object
        Public ReadOnly Property DataMember As String

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String)
            Me.PropertyName = propertyName
            Me.DataSource = dataSource
            Me.DataMember = dataMember
        End Sub
    End Class

    Public Class XRBindingCollection
        Inherits System.Collections.ObjectModel.Collection(Of XRBinding)
    End Class

    ''' <summary>The controls of a band or of another control; adding sets their parent.</summary>
    Public Class XRControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of XRControl)

        Private ReadOnly m_Owner As XRControl

        Friend Sub New(ByVal owner As XRControl)
            m_Owner = owner
        End Sub

        Public Sub AddRange(ByVal controls() As XRControl)
            For Each c As XRControl In controls
                Add(c)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As XRControl)
            MyBase.InsertItem(index, item)
            item.Parent = m_Owner
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Parent = Nothing
            MyBase.RemoveItem(index)
        End Sub
    End Class

    Public Class XRTableRowCollection
        Inherits XRControlCollection

        Friend Sub New(ByVal owner As XRControl)
            MyBase.New(owner)
        End Sub

        Public Overloads Sub AddRange(ByVal rows() As XRTableRow)
            For Each r As XRTableRow In rows
                Add(r)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As XRTableRow
            Get
                Return CType(MyBase.Item(index), XRTableRow)
            End Get
        End Property
    End Class

    Public Class XRTableCellCollection
        Inherits XRControlCollection

        Friend Sub New(ByVal owner As XRControl)
            MyBase.New(owner)
        End Sub

        Public Overloads Sub AddRange(ByVal cells() As XRTableCell)
            For Each c As XRTableCell In cells
                Add(c)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As XRTableCell
            Get
                Return CType(MyBase.Item(index), XRTableCell)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Base of every report element. Location and size are in hundredths of an inch. Font, colours,
    ''' borders, padding and alignment that are not set come from the parent, as in a printed report.
    ''' </summary>
    Public Class XRControl
        Inherits Component
        Implements ISupportInitialize

        Private m_Font As Font
        Private m_ForeColor As Color = Color.Empty
        Private m_BackColor As Color = Color.Empty
        Private m_Borders As BorderSide?
        Private m_Padding As PaddingInfo?
        Private m_TextAlignment As TextAlignment?
        Private m_Controls As XRControlCollection

        Public Property Name As String = ""
        Public Overridable Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property WordWrap As Boolean = True
        Public Property Multiline As Boolean
        Public Property KeepTogether As Boolean
        Public Property LocationFloat As DevExpress.Utils.PointFloat
        Public Property SizeF As SizeF
        Public ReadOnly Property StylePriority As New StylePriority
        Public ReadOnly Property DataBindings As New XRBindingCollection
        Public Property Parent As XRControl

        Public Event BeforePrint As System.Drawing.Printing.PrintEventHandler

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Controls As XRControlCollection
            Get
                If m_Controls Is Nothing Then m_Controls = CreateControls()
                Return m_Controls
            End Get
        End Property

        Friend Overridable Function CreateControls() As XRControlCollection
            Return New XRControlCollection(Me)
        End Function

        Public Property Font As Font
            Get
                If m_Font IsNot Nothing Then Return m_Font
                If Parent IsNot Nothing Then Return Parent.Font
                Return DefaultReportFont
            End Get
            Set(ByVal value As Font)
                m_Font = value
            End Set
        End Property

        Friend Shared ReadOnly DefaultReportFont As New Font("Times New Roman", 9.75F)

        Public Property ForeColor As Color
            Get
                If Not m_ForeColor.IsEmpty Then Return m_ForeColor
                If Parent IsNot Nothing Then Return Parent.ForeColor
                Return Color.Black
            End Get
            Set(ByVal value As Color)
                m_ForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                If Not m_BackColor.IsEmpty Then Return m_BackColor
                If Parent IsNot Nothing AndAlso Not TypeOf Parent Is Band Then Return Parent.BackColor
                Return Color.Transparent
            End Get
            Set(ByVal value As Color)
                m_BackColor = value
            End Set
        End Property

        Public Property Borders As BorderSide
            Get
                If m_Borders.HasValue Then Return m_Borders.Value
                If Parent IsNot Nothing AndAlso Not TypeOf Parent Is Band Then Return Parent.Borders
                Return BorderSide.None
            End Get
            Set(ByVal value As BorderSide)
                m_Borders = value
            End Set
        End Property

        Public Property Padding As PaddingInfo
            Get
                If m_Padding.HasValue Then Return m_Padding.Value
                Return New PaddingInfo(0, 0, 0, 0, 100.0F)
            End Get
            Set(ByVal value As PaddingInfo)
                m_Padding = value
            End Set
        End Property

        Public Property TextAlignment As TextAlignment
            Get
                If m_TextAlignment.HasValue Then Return m_TextAlignment.Value
                If Parent IsNot Nothing Then Return Parent.TextAlignment
                Return TextAlignment.TopLeft
            End Get
            Set(ByVal value As TextAlignment)
                m_TextAlignment = value
            End Set
        End Property

        Public Property Location As Point
            Get
                Return Point.Round(New PointF(LocationFloat.X, LocationFloat.Y))
            End Get
            Set(ByVal value As Point)
                LocationFloat = New DevExpress.Utils.PointFloat(value.X, value.Y)
            End Set
        End Property

        Public Property Size As Size
            Get
                Return Size.Round(SizeF)
            End Get
            Set(ByVal value As Size)
                SizeF = New SizeF(value.Width, value.Height)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return CInt(SizeF.Width)
            End Get
            Set(ByVal value As Integer)
                SizeF = New SizeF(value, SizeF.Height)
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return CInt(SizeF.Height)
            End Get
            Set(ByVal value As Integer)
                SizeF = New SizeF(SizeF.Width, value)
            End Set
        End Property

        Public Property HeightF As Single
            Get
                Return SizeF.Height
            End Get
            Set(ByVal value As Single)
                SizeF = New SizeF(SizeF.Width, value)
            End Set
        End Property

        ''' <summary>
        ''' Top is read-only in this stub, unlike the report library, where a control's Top can also
        ''' be set.
        ''' </summary>
        Public ReadOnly Property Top As Integer
            Get
                Return CInt(LocationFloat.Y)
            End Get
        End Property

        Public ReadOnly Property Bottom As Integer
            Get
                Return CInt(LocationFloat.Y + SizeF.Height)
            End Get
        End Property

        ''' <summary>The report this control prints in.</summary>
        Friend ReadOnly Property Report As XtraReport
            Get
                Dim c As XRControl = Me
                While c IsNot Nothing AndAlso Not TypeOf c Is XtraReport
                    c = c.Parent
                End While
                Return CType(c, XtraReport)
            End Get
        End Property

        Friend Sub OnBeforePrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
            RaiseEvent BeforePrint(Me, e)
        End Sub

        ''' <summary>Disposing a control takes it off its band or parent.</summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Parent IsNot Nothing AndAlso Parent.m_Controls IsNot Nothing Then
                Parent.m_Controls.Remove(Me)
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class XRFieldEmbeddableControl
        Inherits XRControl
    End Class

    Public Class XRLabel
        Inherits XRFieldEmbeddableControl
    End Class

    Public Class XRTableCell
        Inherits XRLabel
        Public Property Weight As Double = 1.0R
    End Class

    Public Class XRTableRow
        Inherits XRControl
        Public Property Weight As Double = 1.0R

        Public ReadOnly Property Cells As XRTableCellCollection
            Get
                Return CType(Controls, XRTableCellCollection)
            End Get
        End Property

        Friend Overrides Function CreateControls() As XRControlCollection
            Return New XRTableCellCollection(Me)
        End Function
    End Class

    Public Class XRTable
        Inherits XRControl
        Friend DesignWeightSum As Double

        Public ReadOnly Property Rows As XRTableRowCollection
            Get
                Return CType(Controls, XRTableRowCollection)
            End Get
        End Property

        Friend Overrides Function CreateControls() As XRControlCollection
            Return New XRTableRowCollection(Me)
        End Function

        ''' <summary>The row weights as designed share the table's height; a row removed later takes its share with it.</summary>
        Public Overrides Sub EndInit()
            DesignWeightSum = 0
            For Each r As XRTableRow In Rows
                DesignWeightSum += r.Weight
            Next
        End Sub
    End Class

    Public Class XRPictureBox
        Inherits XRControl
        Public Property Image As Image
    End Class

    Public Class XRLine
        Inherits XRControl
    End Class

    ''' <summary>Prints its Format with {0} as the page number and {1} as the page count.</summary>
    Public Class XRPageInfo
        Inherits XRControl
        Public Property Format As String = "{0}"
    End Class

    Public Class XRPageBreak
        Inherits XRControl
    End Class

    ''' <summary>Rich text; it prints as the plain text of its RTF.</summary>
    Public Class XRRichText
        Inherits XRControl
        Public Property Rtf As String = ""

        Public Property SerializableRtfString As String
            Get
                Return Rtf
            End Get
            Set(ByVal value As String)
                Rtf = value
            End Set
        End Property
    End Class

    ''' <summary>Prints another report in its place for each row of the report it stands in.</summary>
    Public Class XRSubreport
        Inherits XRControl
        Public Property ReportSource As XtraReport
    End Class

    Public Class XRControlStyle
        Inherits Component
        Public Property Name As String = ""
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property BorderDashStyle As BorderDashStyle
        Public Property BorderWidth As Single
        Public Property Borders As BorderSide
        Public Property Font As Font
        Public Property ForeColor As Color
    End Class

    Public Class XRControlStyleCollection
        Inherits System.Collections.ObjectModel.Collection(Of XRControlStyle)

        Public Sub AddRange(ByVal styles() As XRControlStyle)
            For Each s As XRControlStyle In styles
                Add(s)
            Next
        End Sub
    End Class

    Public Class Band
        Inherits XRControl
        Public Property SnapLinePadding As PaddingInfo
    End Class

    Public Class DetailBand
        Inherits Band
    End Class

    Public Class TopMarginBand
        Inherits Band
    End Class

    Public Class BottomMarginBand
        Inherits Band
    End Class

    Public Class PageFooterBand
        Inherits Band
    End Class

    Public Class ReportHeaderBand
        Inherits Band
    End Class

    Public Class BandCollection
        Inherits XRControlCollection

        Friend Sub New(ByVal owner As XRControl)
            MyBase.New(owner)
        End Sub

        Public Overloads Sub AddRange(ByVal bands() As Band)
            For Each b As Band In bands
                Add(b)
            Next
        End Sub
    End Class

    Public Class DataSourceRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property CurrentRow As Integer
        Public ReadOnly Property RowCount As Integer

        Public Sub New(ByVal currentRow As Integer, ByVal rowCount As Integer)
            Me.CurrentRow = currentRow
            Me.RowCount = rowCount
        End Sub
    End Class

    Public Delegate Sub DataSourceRowEventHandler(ByVal sender As Object, ByVal e As DataSourceRowEventArgs)
End Namespace

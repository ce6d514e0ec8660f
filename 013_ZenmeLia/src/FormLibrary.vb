' Keeps a component library in Library.xml, in the same folder as the open board file. Load reads
' the file into m_Library with its schema, lets AddComponent append the chosen component's row
' when the form was built for export, and then lists each Components row by Name. AddComponent
' writes the whole DataSet back after each import, so the list reflects the file as just saved.
Option Strict Off
Option Explicit On

''' <summary>
''' The component library, a file of component records in the user's Dorrovel folder. Opened
''' with a component id and True it adds that component of the open board to the library; opened
''' with -1 and False it lists what the library holds.
''' </summary>
Public Class FormLibrary
    Inherits System.Windows.Forms.Form

    Private m_CompNetId As Integer
    Private m_bExport As Boolean
    Private m_Library As DataSet

    Friend WithEvents lstLibrary As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New(ByVal iCompNetId As Integer, ByVal bExport As Boolean)
        MyBase.New()
        InitializeComponent()
        m_CompNetId = iCompNetId
        m_bExport = bExport
    End Sub

    Private Sub InitializeComponent()
        Me.lstLibrary = New System.Windows.Forms.ListBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lstLibrary.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstLibrary.Location = New System.Drawing.Point(8, 8)
        Me.lstLibrary.Size = New System.Drawing.Size(284, 260)
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(217, 276)
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.Text = "Close"
        Me.AcceptButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(300, 310)
        Me.Controls.Add(Me.lstLibrary)
        Me.Controls.Add(Me.btnClose)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormLibrary"
        Me.Text = "Component Library"
        Me.ResumeLayout(False)
    End Sub

    Private ReadOnly Property LibraryPath() As String
        Get
            Return Path.Combine(Path.GetDirectoryName(g_BoardFilePath), "Library.xml")
        End Get
    End Property

    Private Sub FormLibrary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_Library = New DataSet("Library")
            ' A missing file leaves m_Library empty, with no Components table until the first
            ' export creates it.
            If File.Exists(LibraryPath) Then m_Library.ReadXml(LibraryPath, XmlReadMode.ReadSchema)
            If m_bExport Then AddComponent()
            lstLibrary.Items.Clear()
            If m_Library.Tables.Contains("Components") Then
                For Each drComp As DataRow In m_Library.Tables("Components").Rows
                    lstLibrary.Items.Add(ConvertToString(drComp.Item("Name")))
                Next
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub AddComponent()
        ' Nothing happens without an open board or with a negative id, such as the -1 of listing
        ' mode.
        If g_Component Is Nothing Or m_CompNetId < 0 Then Exit Sub
        Dim dsComp As New DataSet
        Dim dtComp As DataTable = dsComp.Tables.Add("Components")
        If Not g_Component.GetDataSet("Components", "SELECT * FROM Components WHERE CompNetId = @Data1", dsComp, New Object() {m_CompNetId}) Then Exit Sub
        If dtComp.Rows.Count = 0 Then Exit Sub
        If Not m_Library.Tables.Contains("Components") Then
            ' Clone copies the columns but no rows, so the library table takes the board table's
            ' layout on first export.
            m_Library.Tables.Add(dtComp.Clone())
            m_Library.Tables(m_Library.Tables.Count - 1).TableName = "Components"
        End If
        ' Only the first matching row is copied, and no check looks for an entry already present,
        ' so exporting a component twice lists it twice.
        m_Library.Tables("Components").ImportRow(dtComp.Rows(0))
        m_Library.WriteXml(LibraryPath, XmlWriteMode.WriteSchema)
    End Sub

End Class

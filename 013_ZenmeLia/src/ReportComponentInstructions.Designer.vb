Partial Class ReportComponentInstructions
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents clInstructions As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents PrintingSystem1 As DevExpress.XtraPrinting.PrintingSystemBase

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub
    Dim m_DataSet As DataSet
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If m_DataSet IsNot Nothing Then
                Dim t As DataTable
                If m_DataSet.Tables IsNot Nothing Then
                    For Each t In m_DataSet.Tables
                        If t IsNot Nothing Then
                            t.Clear()
                            t.Dispose()
                            t = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If

        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportComponentInstructions))
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.clInstructions = New DevExpress.XtraReports.UI.XRRichText()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystemBase(Me.components)
        CType(Me.clInstructions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.clInstructions})
        Me.Detail.HeightF = 25.95831!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'clInstructions
        '
        Me.clInstructions.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clInstructions.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clInstructions.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.clInstructions.Name = "clInstructions"
        Me.clInstructions.SerializableRtfString = resources.GetString("clInstructions.SerializableRtfString")
        Me.clInstructions.SizeF = New System.Drawing.SizeF(900.0!, 23.0!)
        Me.clInstructions.StylePriority.UseBorders = False
        Me.clInstructions.StylePriority.UseFont = False
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 11.45833!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportComponentInstructions
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 11, 0)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.Version = "15.2"
        CType(Me.clInstructions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class

Imports DevExpress.XtraReports.UI

Partial Public Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Holds one stored signature as two byte arrays and the pen that draws them;
    ''' DrawReportSignature takes the same three values as separate arguments.
    ''' </summary>
    Structure MySignature
        Dim SigV As Byte()
        Dim SigH As Byte()
        Dim SigPen As Pen
    End Structure


    ''' <summary>
    ''' Does nothing when either array is Nothing, so a row without a full signature prints no
    ''' trace; pPen and g are passed on unchecked.
    ''' </summary>
    Private Sub DrawReportSignature(ByVal baH As Byte(), ByVal baV As Byte(), ByVal pPen As Pen, ByVal g As Graphics)
        If baH Is Nothing Or baV Is Nothing Then
            Return
        End If

        ' The horizontal array goes first and the vertical second, in the same order as this
        ' method's own parameters.
        g_Dorrovel.DrawSignatureData(baH, baV, pPen, g)

    End Sub


    ''' <summary>
    ''' BeforePrint fires once per printed row, so GetCurrentColumnValue reads that row's value; it
    ''' is converted to Double, scaled to a prefixed string and given the unit "F" with no space.
    ''' </summary>
    Private Sub clCapacitance_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clCapacitance.BeforePrint
        CType(clCapacitance, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Capacitance"))) & "F"
    End Sub

    ''' <summary>
    ''' The signature's own Resistance goes into clSigResistance, on that cell's own event; the
    ''' unit " Ohm" has a leading space, unlike F, W and V.
    ''' </summary>
    Private Sub clSigResistance_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clSigResistance.BeforePrint
        CType(Me.clSigResistance, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Resistance"))) & " Ohm"
    End Sub

    ''' <summary>
    ''' Scaled the same way as capacitance, with the unit "W" appended.
    ''' </summary>
    Private Sub clPower_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clPower.BeforePrint
        CType(Me.clPower, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Power"))) & "W"
    End Sub

    ''' <summary>
    ''' The forward and reverse breakdown handlers share the "V" unit and differ only in the column
    ''' they read.
    ''' </summary>
    Private Sub clFwdBrkDwn_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clFwdBrkDwn.BeforePrint
        CType(clFwdBrkDwn, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("ForwardBreakdown"))) & "V"
    End Sub

    Private Sub clRevBrkDwn_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRevBrkDwn.BeforePrint
        CType(clRevBrkDwn, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("ReverseBreakdown"))) & "V"
    End Sub

    ''' <summary>
    ''' The reference cells read the suffixed columns, which keeps them apart from the measured
    ''' columns with the same base name.
    ''' </summary>
    Private Sub clRefCapacitance_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRefCapacitance.BeforePrint
        CType(clRefCapacitance, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Capacitance_1"))) & "F"
    End Sub

    ''' <summary>
    ''' The suffix here is "_2", not "_1" as in the other reference columns, and must match the
    ''' column name in the data source exactly.
    ''' </summary>
    Private Sub clRefResistance_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRefResistance.BeforePrint
        CType(Me.clRefResistance, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Resistance_2"))) & " Ohm"

    End Sub

    ''' <summary>
    ''' Reference power uses the same scaling and "W" unit as the measured power cell, so the two
    ''' values line up for comparison.
    ''' </summary>
    Private Sub clRefPower_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRefPower.BeforePrint
        CType(Me.clRefPower, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("Power_1"))) & "W"
    End Sub

    Private Sub clRefFwdBrkDwn_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRefFwdBrkDwn.BeforePrint
        CType(clRefFwdBrkDwn, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("ForwardBreakdown_1"))) & "V"
    End Sub

    ''' <summary>
    ''' Completes the reference column; every cell in the table goes through DoubleToScaledString,
    ''' so all values share one display format.
    ''' </summary>
    Private Sub clRefRevBrkDwn_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles clRefRevBrkDwn.BeforePrint
        CType(clRefRevBrkDwn, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = ModGlobal.DoubleToScaledString(ModGlobal.ConvertToDouble(Me.GetCurrentColumnValue("ReverseBreakdown_1"))) & "V"
    End Sub

End Class

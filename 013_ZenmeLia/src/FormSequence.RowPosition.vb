#Region "Imports"
Imports System.Management
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Runtime.Remoting.Messaging
Imports DevExpress.Printing.Preview
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.API
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Services
Imports DevExpress.XtraRichEdit.Import.OpenXml
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraRichEdit.Layout.Engine
Imports DevExpress.Office.Utils
Imports DevExpress.Utils.Zip
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting.Caching
Imports DevExpress.Office.PInvoke
Imports DevExpress.Utils.Ref
Imports ZenmeLia.ShowMessageFromOtherThread
Imports ZenmeLia.ButtonMessageBox
Imports alignAPI = DorrovelAlign.SingleCameraClass
#End Region
Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form


#Region "Global constants, variables and types"


#End Region

#Region "Form and Controls Events"

    '06/02/2010
    Public Sub SetRowPosition(ByVal p As Integer)
        ' The value is stored before AllowBrowse runs, so a GetRowPosition call made during that
        ' step already sees the new position; no range check is made, so negative or out-of-range
        ' values are kept as given.
        m_Position = p
        AllowBrowse(p)
    End Sub
    ''' <summary>
    ''' Returns 0 if SetRowPosition was never called, because an Integer field starts at 0.
    ''' </summary>
    Public Function GetRowPosition() As Integer
        Return m_Position
    End Function

#End Region
End Class

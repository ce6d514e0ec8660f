Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports HWVDBDatabase
Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"

#End Region

End Class

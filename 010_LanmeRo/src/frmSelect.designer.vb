<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnLoadFile = New System.Windows.Forms.Button
        Me.btnAddSelected = New System.Windows.Forms.Button
        Me.btnDeleteSelected = New System.Windows.Forms.Button
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.lbCADItems = New System.Windows.Forms.ListBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblCADItems = New System.Windows.Forms.Label
        Me.lbSelectItems = New System.Windows.Forms.ListBox
        Me.lblSelectItems = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Location = New System.Drawing.Point(422, 116)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Size = New System.Drawing.Size(96, 23)
        Me.btnLoadFile.TabIndex = 0
        Me.btnLoadFile.Text = "Load File"
        Me.btnLoadFile.UseVisualStyleBackColor = True
        '
        'btnAddSelected
        '
        Me.btnAddSelected.Location = New System.Drawing.Point(422, 145)
        Me.btnAddSelected.Name = "btnAddSelected"
        Me.btnAddSelected.Size = New System.Drawing.Size(96, 23)
        Me.btnAddSelected.TabIndex = 4
        Me.btnAddSelected.Text = "Add Selected"
        Me.btnAddSelected.UseVisualStyleBackColor = True
        '
        'btnDeleteSelected
        '
        Me.btnDeleteSelected.Location = New System.Drawing.Point(422, 174)
        Me.btnDeleteSelected.Name = "btnDeleteSelected"
        Me.btnDeleteSelected.Size = New System.Drawing.Size(96, 23)
        Me.btnDeleteSelected.TabIndex = 5
        Me.btnDeleteSelected.Text = "Delete Selected"
        Me.btnDeleteSelected.UseVisualStyleBackColor = True
        '
        'lblInstructions
        '
        Me.lblInstructions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstructions.Location = New System.Drawing.Point(10, 12)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(504, 72)
        Me.lblInstructions.TabIndex = 6
        Me.lblInstructions.Text = "Instructions"
        '
        'lbCADItems
        '
        Me.lbCADItems.FormattingEnabled = True
        Me.lbCADItems.HorizontalScrollbar = True
        Me.lbCADItems.Location = New System.Drawing.Point(10, 116)
        Me.lbCADItems.Name = "lbCADItems"
        Me.lbCADItems.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbCADItems.Size = New System.Drawing.Size(200, 264)
        Me.lbCADItems.Sorted = True
        Me.lbCADItems.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(422, 357)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 23)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblCADItems
        '
        Me.lblCADItems.AutoSize = True
        Me.lblCADItems.Location = New System.Drawing.Point(7, 100)
        Me.lblCADItems.Name = "lblCADItems"
        Me.lblCADItems.Size = New System.Drawing.Size(57, 13)
        Me.lblCADItems.TabIndex = 9
        Me.lblCADItems.Text = "CAD Items"
        '
        'lbSelectItems
        '
        Me.lbSelectItems.FormattingEnabled = True
        Me.lbSelectItems.HorizontalScrollbar = True
        Me.lbSelectItems.Location = New System.Drawing.Point(216, 115)
        Me.lbSelectItems.Name = "lbSelectItems"
        Me.lbSelectItems.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbSelectItems.Size = New System.Drawing.Size(200, 264)
        Me.lbSelectItems.Sorted = True
        Me.lbSelectItems.TabIndex = 10
        '
        'lblSelectItems
        '
        Me.lblSelectItems.AutoSize = True
        Me.lblSelectItems.Location = New System.Drawing.Point(213, 99)
        Me.lblSelectItems.Name = "lblSelectItems"
        Me.lblSelectItems.Size = New System.Drawing.Size(65, 13)
        Me.lblSelectItems.TabIndex = 11
        Me.lblSelectItems.Text = "Select Items"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 391)
        Me.Controls.Add(Me.lblSelectItems)
        Me.Controls.Add(Me.lbSelectItems)
        Me.Controls.Add(Me.lblCADItems)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lbCADItems)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.btnDeleteSelected)
        Me.Controls.Add(Me.btnAddSelected)
        Me.Controls.Add(Me.btnLoadFile)
        Me.Name = "frmSelect"
        Me.Text = "Select"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLoadFile As System.Windows.Forms.Button
    Friend WithEvents btnAddSelected As System.Windows.Forms.Button
    Friend WithEvents btnDeleteSelected As System.Windows.Forms.Button
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lbCADItems As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblCADItems As System.Windows.Forms.Label
    Friend WithEvents lbSelectItems As System.Windows.Forms.ListBox
    Friend WithEvents lblSelectItems As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class

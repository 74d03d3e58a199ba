Imports DevExpress.XtraEditors
Imports System.Drawing
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AD_ucNotifications
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgcNotifications = New Fennorex.Jx_GridControl()
        Me.dgvNotifications = New Fennorex.Jx_GridView()
        CType(Me.dgcNotifications, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvNotifications, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgcNotifications
        '
        Me.dgcNotifications.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgcNotifications.Location = New System.Drawing.Point(0, 0)
        Me.dgcNotifications.MainView = Me.dgvNotifications
        Me.dgcNotifications.Name = "dgcNotifications"
        Me.dgcNotifications.Size = New System.Drawing.Size(482, 150)
        Me.dgcNotifications.TabIndex = 1
        Me.dgcNotifications.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.dgvNotifications})
        '
        'dgvNotifications
        '
        Me.dgvNotifications.GridControl = Me.dgcNotifications
        Me.dgvNotifications.Name = "dgvNotifications"
        '
        'AD_ucNotifications
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgcNotifications)
        Me.Name = "AD_ucNotifications"
        Me.Size = New System.Drawing.Size(482, 150)
        CType(Me.dgcNotifications, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvNotifications, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgcNotifications As Fennorex.Jx_GridControl
    Friend WithEvents dgvNotifications As Fennorex.Jx_GridView
End Class

Namespace ModbusDoctor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyGridDialog
    Private WithEvents PropG As System.Windows.Forms.PropertyGrid

    'UserControl overrides dispose to clean up the component list.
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
    Public WithEvents BFermer As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyGridDialog))
        Me.PropG = New System.Windows.Forms.PropertyGrid
        Me.BFermer = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'PropG
        '
        resources.ApplyResources(Me.PropG, "PropG")
        Me.PropG.Name = "PropG"
        Me.PropG.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.PropG.ToolbarVisible = False
        '
        'BFermer
        '
        resources.ApplyResources(Me.BFermer, "BFermer")
        Me.BFermer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.BFermer.Name = "BFermer"
        Me.BFermer.UseVisualStyleBackColor = False
        '
        'PropertyGridDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.BFermer)
        Me.Controls.Add(Me.PropG)
        Me.Name = "PropertyGridDialog"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

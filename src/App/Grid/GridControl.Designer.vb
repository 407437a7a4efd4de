Imports Localization

Namespace App.Grid
    Partial Class GridControl
        Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Friend WithEvents VScrollBar As System.Windows.Forms.VScrollBar
        Friend WithEvents HScrollBar As System.Windows.Forms.HScrollBar
        Friend WithEvents TEdit As System.Windows.Forms.TextBox

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent() 'Свойства Tедит+горизонт+вертикал 1^
            Me.VScrollBar = New System.Windows.Forms.VScrollBar
            Me.HScrollBar = New System.Windows.Forms.HScrollBar
            Me.TEdit = New System.Windows.Forms.TextBox
            Me.SuspendLayout()
            '
            'VScrollBar 
            '
            Me.VScrollBar.Dock = System.Windows.Forms.DockStyle.Right
            Me.VScrollBar.LargeChange = 1
            Me.VScrollBar.Location = New System.Drawing.Point(214, 2)
            Me.VScrollBar.Name = StringTable.GetText221()
            Me.VScrollBar.Size = New System.Drawing.Size(16, 220)
            Me.VScrollBar.TabIndex = 0
            Me.VScrollBar.Visible = False
            '
            'HScrollBar 
            '
            Me.HScrollBar.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.HScrollBar.LargeChange = 1
            Me.HScrollBar.Location = New System.Drawing.Point(2, 206)
            Me.HScrollBar.Name = StringTable.GetText222()
            Me.HScrollBar.Size = New System.Drawing.Size(212, 16)
            Me.HScrollBar.TabIndex = 1
            Me.HScrollBar.Visible = False
            '
            'TEdit 
            '
            Me.TEdit.AutoSize = False
            Me.TEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.TEdit.Location = New System.Drawing.Point(48, 88)
            Me.TEdit.Name = StringTable.GetText223()
            Me.TEdit.Size = New System.Drawing.Size(72, 24)
            Me.TEdit.TabIndex = 2
            Me.TEdit.Text = StringTable.GetText86()
            Me.TEdit.Visible = False
            '
            'Grid 
            '
            Me.BackColor = System.Drawing.SystemColors.ControlDark
            Me.Controls.Add(Me.HScrollBar)
            Me.Controls.Add(Me.VScrollBar)
            Me.Controls.Add(Me.TEdit)
            Me.DockPadding.All = 2
            Me.Name = StringTable.GetText224()
            Me.Size = New System.Drawing.Size(232, 224)
            Me.ResumeLayout(False)
        End Sub 'Свойства Tедит+горизонт+вертикал 2^

#End Region

    End Class
End Namespace

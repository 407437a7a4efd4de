' Exposes PropG's selected object as this control's own property by passing every get and set
' straight through.
Namespace ModbusDoctor
Public Class PropertyGridDialog
    Inherits UserControl

    Public Property SelectedObject() As Object
        Get
            Return PropG.SelectedObject()
        End Get
        Set(ByVal value As Object)
            PropG.SelectedObject() = value
        End Set
    End Property

    Private Sub BFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFermer.Click
        ' Only hides the control. It is not removed or disposed, so making it visible again shows
        ' the same instance.
        Me.Visible = False
    End Sub

End Class
End Namespace

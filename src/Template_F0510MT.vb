' Marked to appear in the designer toolbox; its constructor just calls InitializeComponent.
<System.ComponentModel.ToolboxItem(True)> _
Partial Public Class Template_F0510MT

    Public Sub New()
        InitializeComponent()
    End Sub

End Class

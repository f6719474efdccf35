Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Telsano.CustomControl

    <DesignTimeVisible(True)> _
    <ToolboxItem(True)> _
    Public Class AwListView
        Inherits ListView

        Public Sub New()
            MyBase.New()
            ' Double buffering, with all painting done in WM_PAINT, reduces flicker when the list
            ' redraws, for example during rapid item updates.
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or _
                ControlStyles.AllPaintingInWmPaint, True)
        End Sub

    End Class

End Namespace

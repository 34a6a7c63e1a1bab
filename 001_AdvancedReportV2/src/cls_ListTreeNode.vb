' A tree node that keeps its display text, name and image index in public fields and copies them
' onto the node's own properties when it is built.
Imports System.Windows.Forms

''' <summary>
''' Class cls_ListTreeNode
''' </summary>
Public Class cls_ListTreeNode
    Inherits TreeNode

    Public sShowText As String
    Public sName As String
    Public iImageIdx As Integer

    Public Sub New(ByVal ShowText As String, ByVal Name As String, ByVal ImageIdx As Integer)
        sShowText = ShowText
        sName = Name
        iImageIdx = ImageIdx

        Me.Name = sName
        Me.Text = sShowText
        Me.ImageIndex = iImageIdx
        ' The same index is used for the selected state, so the icon does not change when the node
        ' is selected.
        Me.SelectedImageIndex = iImageIdx
    End Sub

End Class

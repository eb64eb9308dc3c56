''' <summary>
''' A TreeNode subclass that adds three public fields, SN, IDX and PATH, which no constructor sets.
''' Each constructor passes its arguments unchanged to the matching TreeNode constructor (text,
''' image index, selected image index, child nodes).
''' </summary>
Public Class CustomTreeNode
    Inherits TreeNode

    Public SN As String
    Public IDX As Integer
    Public PATH As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

    Public Sub New(ByVal s As String, ByVal i1 As Integer, ByVal i2 As Integer)
        MyBase.New(s, i1, i2)
    End Sub

    Public Sub New(ByVal s As String, ByVal i1 As Integer, ByVal i2 As Integer, ByVal tn() As TreeNode)
        MyBase.New(s, i1, i2, tn)
    End Sub

    Public Sub New(ByVal s As String, ByVal tn() As TreeNode)
        MyBase.New(s, tn)
    End Sub

End Class

''' <summary>
''' Extends a tree node with three public fields, SN, IDX and PATH, which callers fill in to tag
''' each node. Its constructors pass text, image indexes and child nodes straight through to the
''' base.
''' </summary>
Public Class CustomTreeNode
    Inherits System.Windows.Forms.TreeNode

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

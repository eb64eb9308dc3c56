' Declares an empty public class with no members of its own.
Imports System.Windows.Forms


Public Class COutputProperties

End Class

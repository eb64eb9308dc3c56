''' <summary>
''' Declares an empty class with no members or state.
''' </summary>
Public Class CUserDefinedState

End Class

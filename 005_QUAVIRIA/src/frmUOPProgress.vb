''' <summary>
''' Shows the progress of a long UOP record retrieval; the caller steps pb.
''' </summary>
Public Class frmUOPProgress

End Class

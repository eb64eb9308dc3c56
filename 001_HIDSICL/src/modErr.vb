''' <summary>
''' Pairs error codes with their message texts: each Errs value, counting from NO_ERROR as 0,
''' indexes the ErrsMsg entry at the same position.
''' </summary>
Module modErr
Public ErrsMsg() As String = {"No error",
                               "Error on writing",
                               "Erron on reading",
                               "Erron reading multiple buffers"
                            }
    Public Enum Errs
        NO_ERROR
        ERROR_ON_WRITE
        ERROR_ON_READ
        ERROR_READING_MULTIPLE_BUFFERS
    End Enum

End Module

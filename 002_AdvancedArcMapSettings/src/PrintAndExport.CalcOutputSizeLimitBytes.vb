Option Explicit On

Partial Friend Class PrintAndExport

    ''' <summary>
    ''' Megabytes to bytes, for example 4 MB gives 4,194,304.
    ''' </summary>
    Public Shared Function CalcOutputSizeLimitBytes(ByVal OutputSizeLimitMB As Single) As Integer
        Return CInt(OutputSizeLimitMB * ONE_MEGABYTE)
    End Function

End Class

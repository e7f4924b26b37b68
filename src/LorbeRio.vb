Public Class LorbeRio
    ''' <summary>
    ''' The version is a fixed text value, not read from the assembly.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Dim rnOut As String
            rnOut = "13"
            Return rnOut
        End Get
    End Property
End Class

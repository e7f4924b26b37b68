''' <summary>
''' Exposes a fixed read-only version string, "13", with no other state.
''' </summary>
Public Class LorbeRio
    Public ReadOnly Property Version() As String
        Get
            Return "13"
        End Get
    End Property
End Class

' Stand-in for Microsoft.WindowsMobile.Status: the phone has service when the radio sees a
' tower, that is when the CELLTOWER setting is given.
Namespace Microsoft.WindowsMobile.Status

    Public Class SystemState
        Public Shared ReadOnly Property PhoneNoService As Boolean
            Get
                Return String.IsNullOrEmpty(Environment.GetEnvironmentVariable("CELLTOWER"))
            End Get
        End Property
    End Class

End Namespace

' Stand-in for the add-in's protection key, a device (not the real key): it never reports a key.
Namespace Protection

    Public NotInheritable Class ProtectionKey
        Private Sub New()
        End Sub
        Public Shared Function IsPresent() As Boolean
            Return False
        End Function
    End Class

End Namespace

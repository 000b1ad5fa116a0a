''' <summary>
''' An empty internal class whose only member is a parameterless constructor.
''' </summary>
Friend Class ILLicenseModule

    Public Sub New()
    End Sub

End Class

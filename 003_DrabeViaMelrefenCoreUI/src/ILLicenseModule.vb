''' <summary>
''' Declares an empty type that is visible only inside its own assembly.
''' </summary>
Friend Class ILLicenseModule
End Class

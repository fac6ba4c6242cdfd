Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' An empty class that declares no fields, properties or methods.
    ''' </summary>
    Public Class DoctorSettingsDto
    End Class

End Namespace

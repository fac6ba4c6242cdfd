Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Reads every row of the Hospital table through ClassDbFunctions.GetDataTable, passing no
    ''' parameters.
    ''' </summary>
    Public Class HospitalBLL

        ''' <summary>
        ''' The hospital's row.
        ''' </summary>
        Public Function RetrieveAsDt() As DataTable
            Return New ClassDbFunctions().GetDataTable("SELECT * FROM Hospital")
        End Function

    End Class

End Namespace

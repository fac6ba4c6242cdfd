Namespace Cylaza.Mediware.CAS.Domain

    Public Class DialysisBLL

        ''' <summary>
        ''' The patient's dialysis sessions (Dv_Slno, Dvd_Date), newest first.
        ''' </summary>
        Public Function GetPreviousDialysisDetails(ByVal Pt_No As String) As DataTable
            Return New ClassDbFunctions().GetDataTable("SELECT Dv_Slno, Dvd_Date FROM Dialysis_Visit WHERE Pt_No = @p0 ORDER BY Dvd_Date DESC NULLS LAST, Dv_Slno DESC", Pt_No)
        End Function

    End Class

End Namespace

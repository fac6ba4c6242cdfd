Imports System.Configuration
Imports System.Globalization
Imports Npgsql

''' <summary>
''' Shared helpers for the pages and the BLL classes: date formatting and the database access.
''' </summary>
Public Class ClassDbFunctions

    Public Function GetDateString(ByVal Value As Object, ByVal DateFormat As String) As String
        Return CDate(Value).ToString(DateFormat, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Runs the query on the site's database; the values fill the parameters @p0, @p1, ...
    ''' </summary>
    Public Function GetDataTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
        Dim dt As New DataTable
        Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            Using cmd As New NpgsqlCommand(Sql, con)
                For I As Integer = 0 To Values.Length - 1
                    cmd.Parameters.AddWithValue("p" & I, If(Values(I), DBNull.Value))
                Next
                Using da As New NpgsqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

End Class

Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    Friend Module Database
        ''' <summary>
        ''' The rows of the query, its @code parameter set, from the site's database.
        ''' </summary>
        Function GetTable(ByVal sql As String, ByVal code As String) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(Configuration.ConfigurationManager.ConnectionStrings("Pharmacy").ConnectionString)
                Dim cmd As New NpgsqlCommand(sql, con)
                cmd.Parameters.AddWithValue("code", code)
                Call New NpgsqlDataAdapter(cmd).Fill(dt)
            End Using
            Return dt
        End Function
    End Module

    ''' <summary>
    ''' Each Get gives the row with the code, or for "" every row by description.
    ''' </summary>
    Public Class PharmacyStoreBLL
        Public Function GetGenericDetails(ByVal code As String) As DataTable
            Return GetTable("SELECT cmc_code, cmc_desc FROM generic WHERE @code = '' OR cmc_code = @code ORDER BY cmc_desc", code)
        End Function
    End Class

    Public Class MedicineBLL
        Public Function GetMedCategory(ByVal code As String) As DataTable
            Return GetTable("SELECT mct_code, mct_desc FROM med_category WHERE @code = '' OR mct_code = @code ORDER BY mct_desc", code)
        End Function
    End Class
End Namespace

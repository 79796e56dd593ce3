Imports Npgsql

''' <summary>The blood requests of the hospitals (table blood_request of App_Data/BloodBank.sql).</summary>
Public Class BloodBankBLL
    ''' <summary>The hospital's requests: all of them when requestCode is "", else that one.</summary>
    Public Function GetBloodRequests(ByVal requestCode As String, ByVal hoCode As String) As DataTable
        Return Query("SELECT r.*, CASE WHEN r.br_underprocess = 'Y' THEN 'Under Process' ELSE 'Pending' END AS statcol " &
                     "FROM blood_request r WHERE r.hocode = @p0 AND (@p1 = '' OR r.requestcode = @p1) " &
                     "ORDER BY r.requestedat, r.requestcode", hoCode, requestCode)
    End Function

    ''' <summary>Sets BR_UNDERPROCESS of request Subdt("reqno") of the hospital to Subdt("status"); True when a request changed.</summary>
    Public Function UpdateStausPendingRequest(ByVal Subdt As Dictionary(Of String, String), ByVal hoCode As String) As Boolean
        Return Query("UPDATE blood_request SET br_underprocess = @p0 WHERE requestcode = @p1 AND hocode = @p2 RETURNING requestcode",
                     Subdt("status"), Subdt("reqno"), hoCode).Rows.Count > 0
    End Function

    Public Sub DeleteBloodRequestion(ByVal reqno As String)
        Query("DELETE FROM blood_request WHERE requestcode = @p0", reqno)
    End Sub

    Private Function Query(ByVal sql As String, ByVal ParamArray values() As String) As DataTable
        Dim result As New DataTable
        Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString),
              cmd As New NpgsqlCommand(sql, con),
              adapter As New NpgsqlDataAdapter(cmd)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            adapter.Fill(result)
        End Using
        Return result
    End Function
End Class

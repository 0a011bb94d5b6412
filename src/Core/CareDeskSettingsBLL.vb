Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Loads and stores each hospital's CareDesk settings in the caredesk_settings table.</summary>
    Public Class CareDeskSettingsBLL
        ''' <summary>
        ''' Each call opens a new connection from the "CareDesk" connection string in the
        ''' configuration file, and the caller disposes it with a Using block.
        ''' </summary>
        Private Shared Function OpenConnection() As Npgsql.NpgsqlConnection
            Dim con As New Npgsql.NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("CareDesk").ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>What is stored for the hospital; where nothing is, empty headings, unchecked boxes and no pain scale.</summary>
        Public Function GetCareDeskSettings(mhCode As String) As Domain.CareDeskSettingsDto
            ' The Dto starts with its property defaults and the given code, so when no row
            ' matches, the Read branch is skipped and the caller gets empty headings, an empty
            ' pain scale and False for all three boxes.
            Dim dto As New Domain.CareDeskSettingsDto With {.MultiHospitalCode = mhCode}
            ' At most one row can match, because the upsert in SetCareDeskSettings conflicts on
            ' multi_hospital_code, which therefore carries a unique constraint.
            Using con = OpenConnection(), cmd As New Npgsql.NpgsqlCommand("SELECT med_hist_head, past_med_hist_head, pain_scale, show_significant_data, block_assessment_edit, show_op_result FROM caredesk_settings WHERE multi_hospital_code = @code", con)
                cmd.Parameters.AddWithValue("code", mhCode)
                Using reader = cmd.ExecuteReader()
                    If reader.Read() Then
                        ' The ordinals 0 to 5 follow the column order of the SELECT, so reordering
                        ' that list means changing every index here.
                        dto.MedHistHead = reader.GetString(0)
                        dto.PastMedHistHead = reader.GetString(1)
                        dto.PAINSCALE = reader.GetString(2)
                        dto.ShowSignificantData = reader.GetBoolean(3)
                        dto.BlockAssessmentEdit = reader.GetBoolean(4)
                        dto.ShowOPResult = reader.GetBoolean(5)
                    End If
                End Using
            End Using
            Return dto
        End Function

        ''' <summary>Stores every value of the Dto for dto.MultiHospitalCode, replacing what that hospital had.</summary>
        Public Function SetCareDeskSettings(dto As Domain.CareDeskSettingsDto) As Boolean
            ' The INSERT has no column list, so the seven parameters fill the table's columns in
            ' their declared order. A second save for the same hospital code hits ON CONFLICT and
            ' overwrites all six settings in place instead of adding a row.
            Using con = OpenConnection(), cmd As New Npgsql.NpgsqlCommand("INSERT INTO caredesk_settings VALUES (@code, @med, @past, @pain, @sig, @block, @op) ON CONFLICT (multi_hospital_code) DO UPDATE SET med_hist_head = @med, past_med_hist_head = @past, pain_scale = @pain, show_significant_data = @sig, block_assessment_edit = @block, show_op_result = @op", con)
                cmd.Parameters.AddWithValue("code", dto.MultiHospitalCode)
                cmd.Parameters.AddWithValue("med", dto.MedHistHead)
                cmd.Parameters.AddWithValue("past", dto.PastMedHistHead)
                cmd.Parameters.AddWithValue("pain", dto.PAINSCALE)
                cmd.Parameters.AddWithValue("sig", dto.ShowSignificantData)
                cmd.Parameters.AddWithValue("block", dto.BlockAssessmentEdit)
                cmd.Parameters.AddWithValue("op", dto.ShowOPResult)
                ' PostgreSQL counts an upsert as one affected row whether it inserted or updated,
                ' so True means the hospital's row was written either way.
                Return cmd.ExecuteNonQuery() = 1
            End Using
        End Function
    End Class
End Namespace

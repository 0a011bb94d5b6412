Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>One hospital's CareDesk settings, as the settings page edits them.</summary>
    Public Class CareDeskSettingsDto
        Public Property MultiHospitalCode As String
        ''' <summary>
        ''' The headings and the pain scale start as empty strings rather than Nothing, so a Dto
        ''' returned for a hospital with no stored row still holds usable values.
        ''' </summary>
        Public Property MedHistHead As String = ""
        Public Property PastMedHistHead As String = ""
        Public Property PAINSCALE As String = ""
        Public Property ShowSignificantData As Boolean
        Public Property BlockAssessmentEdit As Boolean
        Public Property ShowOPResult As Boolean
    End Class
End Namespace

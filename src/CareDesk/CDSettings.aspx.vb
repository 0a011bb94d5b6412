' Runs the care desk settings page for the hospital code held in session. On the first request it
' reads that code's stored settings into two heading boxes, three checkboxes and a pain-scale
' selector. On Save it copies the controls back into a settings DTO, stamps it with the same
' session code and passes it to the settings layer. Load and save share only that session value
' and the controls. Failures are logged and reported through client-side ShowError or ShowSuccess
' scripts.
Imports System.Web.UI
Imports System.IO
Imports System.Web
Imports System.Web.Mail
Imports System.Web.Services
Imports System.Web.HttpContext
Imports System.Web.Services.WebService
Imports System.Web.Services.Protocols
Imports System.Reflection
Imports System.Web.UI.WebControls

Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Partial Class CareDesk_CDSettings
    Inherits Page
    ''' <summary>
    ''' Shared by every method for session checks, logging and client script registration.
    ''' </summary>
    Private _genFun As New GenFunction

#Region "Function"

    ''' <summary>
    ''' Returns True only when the settings layer reports success; any exception is logged and
    ''' becomes False, so the click handler shows its error message instead of failing the request.
    ''' </summary>
    Private Function SaveCRSettings() As Boolean
        Try
            Dim objCRSettings As New CareDeskSettingsDto
            Dim objCRSettingsBLL As New CareDeskSettingsBLL

            ' Headings are stored as typed (the settings layer passes them as parameters), and
            ' LoadCRSettings assigns stored values back as they are.
            objCRSettings.MedHistHead = txtMedHistHead.Value.Trim
            objCRSettings.PastMedHistHead = txtPastMedHead.Value.Trim

            objCRSettings.ShowSignificantData = chkShowSignificantData.Checked
            objCRSettings.BlockAssessmentEdit = chkBlockAssessmentEdit.Checked
            objCRSettings.ShowOPResult = chkShowOPResult.Checked
            ' Uses the same session key that Page_Load passes to LoadCRSettings, so saved settings
            ' are keyed the same way as those loaded.
            objCRSettings.MultiHospitalCode = CStr(Session("hocode"))
            ' The selector's raw value is stored as is; LoadCRSettings maps it back to a position.
            objCRSettings.PAINSCALE = selectPain.Value

            Return objCRSettingsBLL.SetCareDeskSettings(objCRSettings)
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    Private Sub LoadCRSettings(mhCode As String)
        Try
            Dim objCRSettingsBLL As New CareDeskSettingsBLL

            ' The returned DTO is read at once; any exception from reading it takes the catch path
            ' below.
            Dim objCRSettings As CareDeskSettingsDto = objCRSettingsBLL.GetCareDeskSettings(mhCode)
            txtMedHistHead.Value = objCRSettings.MedHistHead
            txtPastMedHead.Value = objCRSettings.PastMedHistHead

            chkShowSignificantData.Checked = objCRSettings.ShowSignificantData
            chkShowOPResult.Checked = objCRSettings.ShowOPResult
            chkBlockAssessmentEdit.Checked = objCRSettings.BlockAssessmentEdit
            ' A stored "W" selects the second option; any value other than "U" or "W", including
            ' empty, leaves the selector's default option in place.
            If objCRSettings.PAINSCALE = "U" Then
                selectPain.SelectedIndex = 0
            ElseIf objCRSettings.PAINSCALE = "W" Then
                selectPain.SelectedIndex = 1
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' The form is not what is stored: say so, and keep Save from overwriting the stored settings.
            btnSettingSave.Disabled = True
            _genFun.RunScript(Me, "ShowError('Error','Error while loading');", False)
        End Try
    End Sub
#End Region

#Region "Event"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            _genFun.CheckSession()
            ' Loading only on the first request keeps a postback from replacing the user's edits
            ' before the Save handler reads them.
            If Not IsPostBack Then
                LoadCRSettings(CStr(Session("hocode")))
            End If

        Catch ex As Exception
            ' Exceptions here are only logged; no message reaches the user.
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub btnSettingSave_ServerClick(sender As Object, e As EventArgs) Handles btnSettingSave.ServerClick
        Try
            ' The outcome is reported by a client script registered to run when the postback
            ' response renders.
            If SaveCRSettings() = True Then
                _genFun.RunScript(Me, "ShowSuccess()", False)
            Else
                _genFun.RunScript(Me, "ShowError('Error','Error while saving');", False)
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region
End Class

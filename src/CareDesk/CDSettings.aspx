<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="CDSettings.aspx.vb" Inherits="CareDesk_CDSettings" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Ellíder NS :: Settings >> Easy to Use Web EMR for your clinical requirements.
    </title>
    <link rel="shortcut icon" href="../Img/favicon.ico" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <script src="../js/jquery-1.9.0.min.js" type="text/javascript"></script>
    <script src="../js/Common.js" type="text/javascript"></script>
    <script src="../jqueryui/js/jquery-ui-1.10.0.custom.js" type="text/javascript"></script>
    <script src="../js/jquery.jqbrowser.js" type="text/javascript"></script>
    <script src="../js/utilities.js" type="text/javascript"></script>
    <script src="../js/common.notification.js" type="text/javascript"></script>
    <script src="../js/tooltip.js" type="text/javascript"></script>
    <script src="../js/CareDesk/CareDeskCDSettings.js" type="text/javascript">
    </script>
</head>
<body>
    <form id="form1" runat="server">
    <div id="divSaveMessage" style="">
        Data saved successfully
    </div>
    
    <div id="divLoadStatus1" class="divLoadStatus" style="display: none; top: 40px">
        Refreshing....
    </div>
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <div id="divErrorMessage" style="">
    </div>
    
    <asp:UpdatePanel ID="UpdatePanel3" runat="server">
        <ContentTemplate>
        <input type="text" id="txtMedHistHead" runat="server" maxlength="50" style="width:42%;" />
        <input type="text" id="txtPastMedHead" runat="server" maxlength="50" style="width:42%;" />
        <select id="selectPain" style="font-size: 12px; width:43%;" runat="server">
                <option value="U">Universal Pain Scale</option>
                <option value="W">Wong-Baker Pain Scale</option>
            </select>
         <input type="checkbox" id="chkShowSignificantData" runat="server" />
         <input type="checkbox" id="chkBlockAssessmentEdit" runat="server" />
         <input type="checkbox" id="chkShowOPResult" runat="server" />
            <div align="center" style="width: 100%; margin-top: 2%;">
                <button id="btnSettingSave" runat="server" accesskey="S" class="NewButton" style="height: 30px;
                    min-width: 100px;">
                    <u>S</u>ave[Alt+S]</button>
                <button id="btnSettingClose" class="NewButton" accesskey="O" style="height: 30px;
                    min-width: 100px;">
                    Cl<u>o</u>se[Alt+O]</button>
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>

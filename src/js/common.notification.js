// Notifications: a save that succeeded shows divSaveMessage, an error shows its title and message in divErrorMessage.
function ShowSuccess() {
    document.getElementById('divErrorMessage').textContent = '';
    document.getElementById('divSaveMessage').style.display = 'block';
}

function ShowError(title, message) {
    document.getElementById('divSaveMessage').style.display = 'none';
    document.getElementById('divErrorMessage').textContent = title + ': ' + message;
}

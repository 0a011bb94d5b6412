// CareDesk settings: the save message stays hidden until a save succeeds; Close closes the window without posting.
var hideSaveMessage = document.createElement('style');
hideSaveMessage.textContent = '#divSaveMessage { display: none; }';
document.head.appendChild(hideSaveMessage);

document.addEventListener('click', function (e) {
    if (e.target.closest('#btnSettingClose')) {
        e.preventDefault();
        window.close();
    }
});

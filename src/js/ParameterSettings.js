// Script of the FA interface Parameter Settings page.

// Runs fn once the document has been read, at once if it already has.
function whenReady(fn) {
    if (document.readyState === 'loading') {
        document.addEventListener('DOMContentLoaded', fn);
    } else {
        fn();
    }
}

// onkeypress of the number boxes: lets digits and '.' through and refuses any other key.
function numDotOnly(e) {
    var ch = String.fromCharCode(e.which || e.keyCode);
    return (ch >= '0' && ch <= '9') || ch === '.';
}

// Sent by the code-behind after a save that worked.
function ShowSuccess() {
    whenReady(function () {
        document.getElementById('divSaveMessage').style.display = 'block';
    });
}

// Sent by the code-behind after a save that failed.
function ShowError(title, message) {
    whenReady(function () {
        document.getElementById('divErrorMessage').textContent = title + ': ' + message;
    });
}

// Close[Alt+O] closes the settings window without posting the form back.
whenReady(function () {
    document.getElementById('btnSettingClose').addEventListener('click', function (e) {
        e.preventDefault();
        window.close();
    });
});

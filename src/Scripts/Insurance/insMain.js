// Client functions that the insurance pages share.

// Shows a message from the server to the user.
function ShowError(title, message) {
    alert(title + ': ' + message);
}

// Enter in a text box or list moves to the next field instead of sending the form.
function keyCodeEnterFocusNext() {
    $(document).off('keydown.enterNext').on('keydown.enterNext', 'input:text, select', function (e) {
        if (e.which !== 13) return true;
        var fields = $('input:text, select, textarea, input:submit, input:button, [tabindex]').filter(':visible:enabled');
        fields.eq(fields.index(this) + 1).focus();
        return false;
    });
}

// Lets only digits and a dot into a box: onkeypress='return numDotOnly(event)'.
function numDotOnly(e) {
    var key = e.which || e.keyCode;
    return key < 32 || key === 46 || (key >= 48 && key <= 57);
}

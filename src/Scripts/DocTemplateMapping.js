// Client script of the Doctor wise Template page: the messages that the server's RunScript
// calls, the pickers that fill the hidden code fields, mark-all and Close.

function ShowError(title, message) {
    $('#SpSaveFavMsg').text('');
    $('#SpFavMsg').text(title + ': ' + message);
}

function ShowSuccess() {
    $('#SpFavMsg').text('');
    $('#SpSaveFavMsg').text('Saved successfully.');
}

// As the user types in box, offers the matches of DocTemplateLookup.ashx; a choice writes the
// name into box and the code into the hidden fields. Typing anew clears the code.
function bindPicker(box, what, hiddenFields) {
    $(box).autocomplete({
        source: 'DocTemplateLookup.ashx?what=' + what,
        minLength: 1,
        focus: function () { return false; },
        // Above the copy panel, whose z-index is 1000.
        open: function () { $(this).autocomplete('widget').css('z-index', 1001); },
        select: function (event, ui) {
            $(box).val(ui.item.label);
            $(hiddenFields).val(ui.item.value);
            return false;
        }
    }).on('input', function () { $(hiddenFields).val(''); });
}

// MS AJAX calls pageLoad after the first load and after each partial update, which brings the
// copy boxes anew.
function pageLoad() {
    bindPicker('#txtDoctor', 'doctor', '#hidDoctor');
    bindPicker('#txttemplateType', 'type', '#hidtemplatetype,#hdnttncode');
    bindPicker('#txtCopyDocFrom', 'doctor', '#hidCopyDocFrom');
    bindPicker('#txtCopyDocTo', 'doctor', '#hidCopyDocTo');
}

$(document).on('click', 'input[name$="chkMarkAll"]', function () {
    $('.ClsMark').prop('checked', this.checked);
});

$(document).on('click', '#btnClose', function () {
    window.close();
    return false;
});

// The Social History page's client side: the functions its server code and markup call, the favourites
// box, and the footer row's item number.

function ShowError(title, text) {
    alert(title + ': ' + text);
}

function ShowSuccess() {
    alert('Saved successfully.');
}

function NextPage() {
    var url = $('#txtNextUrl').val();
    if (url) {
        window.location.href = url;
    }
}

function CloseWindow() {
    window.close();
}

// Lets only digits (and control keys) into a period box.
function NumbersOnly(event) {
    var key = event.which || event.keyCode;
    return key < 32 || (key >= 48 && key <= 57);
}

function Fav_CloseDiv() {
    $('#divFavDefaultDiv').hide();
}

function HideFavCancelDiv() {
    $('#divMessageOnDeleteOK').hide();
}

$(document).on('click', '#btnMangeFav', function () {
    $('#divFavDefaultDiv').show();
});

// The footer's item number: the check-list item's value when the name typed is one of its names,
// 0 for another name, empty when nothing is typed.
$(document).on('input change', 'input[id$=txtFootDesc]', function () {
    var name = $.trim(this.value), serial = name ? 0 : '';
    $('#chkItems label').each(function () {
        if ($(this).text() === name) {
            serial = $('#' + $(this).attr('for')).val();
        }
    });
    $(this).closest('tr').find('input[id$=txtFootItemSerial]').val(serial);
});

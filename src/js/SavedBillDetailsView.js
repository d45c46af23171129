// Client functions of SavedBillDetailsView.aspx.

// Shows a message in #divMessage, marked with its type (Warning, Info, Error) as its class.
function ShowError(type, message) {
    $('#divMessage').attr('class', type).text(message).show();
}

// Key filter of the amount boxes: digits, the dot and control keys only.
function numDotOnly(event) {
    var key = event.which || event.keyCode;
    return key < 32 || key == 46 || (key >= 48 && key <= 57);
}

// Gives the date boxes the browser's own date picker.
function DatePickerDesign() {
    $('input.date').attr('type', 'date');
}

// Called by ASP.NET AJAX on load and after every async postback: shows the amounts with the
// hospital's decimal count and disables the rows' fields until their Edit icon is clicked.
function pageLoad() {
    var decimals = parseInt($('#hfDecimalCount').val(), 10) || 0;
    $('#grdBatch input.decimal').val(function (i, value) {
        return value === '' || isNaN(value) ? value : parseFloat(value).toFixed(decimals);
    });
    $('#grdBatch [class*=disabled]').attr('disabled', true);
    // Mono indents the remarks inside their textarea; the tabs are not part of them.
    $('#grdBatch textarea').val(function (i, value) { return value.replace(/^\t+/, ''); });
}

$(document).on('click', '#grdBatch .btnEdit', function () {
    $(this).removeClass('Edit').closest('tr').find('[class*=disabled]').attr('disabled', false);
});

// Shows a message to the user; type is 'Warning' or 'Info'.
function ShowError(type, message) {
    var box = $('#divShowError');
    if (box.length === 0) {
        box = $('<div id="divShowError"></div>').css({ position: 'fixed', top: '10px', left: '30%', width: '40%', padding: '8px',
            border: '1px solid', background: '#fff', 'text-align': 'center', 'z-index': 10000 }).appendTo('body');
    }
    box.stop(true, true).css('color', type === 'Warning' ? '#b00' : '#036').text(message).show().delay(6000).fadeOut('slow');
}

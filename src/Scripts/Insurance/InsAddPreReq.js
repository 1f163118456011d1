// Client side of Insurance/AddInsPreRequest.aspx. The server calls DatePicker and validation;
// the handlers are bound on the document, so they outlive the UpdatePanels' partial postbacks.

// The request date is picked or typed in txtReqDate; hidSelectedDate takes it as dd/MM/yyyy for the save.
function DatePicker() {
    $(function () {
        var box = document.getElementById('txtReqDate');
        if (box) box.type = 'date';
        setSelectedDate();
    });
}

function setSelectedDate() {
    var parts = ($('#txtReqDate').val() || '').split('-');
    $('#hidSelectedDate').val(parts.length === 3 ? parts[2] + '/' + parts[1] + '/' + parts[0] : '');
}

// Readies the page's client side; the server calls it after each clear.
function validation() {
    $(document).off('.preReq')
        .on('change.preReq', '#txtReqDate', setSelectedDate)
        .on('click.preReq', '#btSave', function () {
            $('#SaveButton').click();
            return false;
        })
        .on('click.preReq', '#divSelectPolicy', openPolicyList)
        .on('keydown.preReq', '#divSelectPolicy', function (e) {
            if (e.which === 13) openPolicyList();
        })
        .on('click.preReq', '#divViewVisitDate tr', function () {
            var slNo = $(this).find("td input[id='hdnPolicy']").val();
            if (slNo === undefined) return;
            $('#hdnInsSlNo').val(slNo);
            $('#divViewVisitDate').hide();
            $('#btnClick').click();
        });
}

function openPolicyList() {
    $('#hdn_button').click();
}

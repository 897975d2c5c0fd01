// the config editor page (/config?command=edit): a changed value is sent to /config?command=update and the reply is shown
$(function () {
    $("table").after('<pre id="reply"></pre>');
    $("input[name], select[name]").change(function () {
        var url = "/config?command=update&element=" + encodeURIComponent(this.name) + "&value=" + encodeURIComponent($(this).val());
        $.get(url, function (data, status, xhr) {
            $("#reply").text(xhr.responseText);
        }, "text");
    });
});

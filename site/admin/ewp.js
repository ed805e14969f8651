// The client script of the admin pages, included by the master page (which sets ewPhrases)
function ew_Page(name) {
	this.Name = name;
}

var ewLanguage = { Phrase: function (id) { return ewPhrases[id] || id; } };

// Whether a form element, or any of a group of check boxes, has a value
function ew_HasValue(elm) {
	if (elm.type === "checkbox" || elm.type === "radio")
		return elm.checked;
	if (elm.type === undefined) {
		for (var i = 0; i < elm.length; i++)
			if (elm[i].checked)
				return true;
		return false;
	}
	return elm.value.trim() !== "";
}

function ew_OnError(page, elm, msg) {
	alert(msg);
	(elm.focus ? elm : elm[0]).focus();
	return false;
}

// Client functions the admin pages call.

// Go to the sort URL of a column header
function ew_Sort(e, url, type) {
	window.location.href = url;
}

// Mark the row under the pointer, and the clicked row
function ew_MouseOver(e, row) {
	row.className += " " + row.parentNode.parentNode.getAttribute("data-rowhighlightclass");
}

function ew_MouseOut(e, row) {
	row.className = row.className.replace(" " + row.parentNode.parentNode.getAttribute("data-rowhighlightclass"), "");
}

function ew_Click(e, row) {
	var cls = " " + row.parentNode.parentNode.getAttribute("data-rowselectclass");
	row.className = row.className.indexOf(cls) < 0 ? row.className + cls : row.className.replace(cls, "");
}

// Objects the page scripts create
function ew_Language() {
}

function ew_FormObject(tableVar, pageId) {
	this.TableVar = tableVar;
	this.PageID = pageId;
	this.ValidateRequired = true;
}

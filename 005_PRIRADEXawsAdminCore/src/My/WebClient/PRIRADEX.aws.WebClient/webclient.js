// The web client: shows the remarks that the published scripts (one per remark group, placed
// before this script by the admin) hand over through priradexAws.add.
(function () {
  var container = document.getElementById("remarks");
  var groups = (window.priradexAws && window.priradexAws.remarkGroups) || [];
  var language = (navigator.language || "").toLowerCase();

  function localized(values) {
    for (var key in values) {
      if (key !== "default" && key.toLowerCase() === language) { return values[key]; }
    }
    return values["default"] || "";
  }

  function isShown(remark, offsetMinutes) {
    var now = new Date();
    var end = new Date(remark.endTime.getTime() + offsetMinutes * 60000);
    return remark.startTime <= now && now <= end;
  }

  var shown = 0;
  groups.forEach(function (group) {
    group.remarks.forEach(function (remark) {
      if (!isShown(remark, group.expiredMessageDisplayOffset || 0)) { return; }
      var item = document.createElement("section");
      item.className = "remark";
      item.id = remark.id;
      var title = document.createElement("h2");
      title.textContent = localized(remark.reason);
      item.appendChild(title);
      var times = [];
      if (remark.startTimeVisible) { times.push(remark.startTime.toLocaleString()); }
      if (remark.endTimeVisible) { times.push(remark.endTime.toLocaleString()); }
      if (times.length > 0) {
        var time = document.createElement("div");
        time.className = "time";
        time.textContent = times.join(" - ");
        item.appendChild(time);
      }
      var message = document.createElement("div");
      message.className = "message";
      message.innerHTML = localized(remark.message);
      item.appendChild(message);
      container.appendChild(item);
      shown++;
    });
  });

  if (shown === 0) {
    var empty = document.createElement("p");
    empty.className = "empty";
    empty.textContent = "No current messages.";
    container.appendChild(empty);
  }
})();

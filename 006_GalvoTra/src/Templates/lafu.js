// Seiten des Web-Servers: Auswahl je Position und Großhändler, Warenkörbe für IDS-Connect.
// Die Kopfzeile (ItemsRow0) trägt je Großhändler ein Kästchen ItemsCol<n> mit dem Warenkorb-Kürzel,
// jede Positionszeile ItemsRow<r> je Preis ein Kästchen ItemsCol<n> mit ihrem OrderItem als Wert.
function RowBoxes(rowId) {
  var row = document.getElementById(rowId);
  return row ? row.getElementsByTagName('input') : [];
}
// Je Position gilt genau ein Großhändler: das angeklickte Kästchen bleibt, die anderen gehen aus.
function ToggleItems(rowId, colId) {
  var boxes = RowBoxes(rowId);
  for (var i = 0; i < boxes.length; i++) {
    if (boxes[i].id != colId) boxes[i].checked = false;
  }
}
// Das Kästchen im Kopf wählt den Großhändler für alle Positionen, die bei ihm einen Preis haben.
function ToggleWholesaler(colId) {
  var head = RowBoxes('ItemsRow0');
  var state = false;
  for (var h = 0; h < head.length; h++) if (head[h].id == colId) state = head[h].checked;
  for (var r = 1; document.getElementById('ItemsRow' + r); r++) {
    var boxes = RowBoxes('ItemsRow' + r);
    for (var i = 0; i < boxes.length; i++) {
      if (boxes[i].id == colId) { boxes[i].checked = state; if (state) ToggleItems('ItemsRow' + r, colId); }
    }
  }
}
// Füllt je Großhändler seinen Warenkorb mit den gewählten Positionen und zeigt die Warenkörbe.
// Mehrere Spalten können in denselben Warenkorb gehen (z.B. KlarPris für alle Großhändler ohne Shop).
function BuildOrders() {
  var template = document.getElementById('WarenkorbTemplate').value;
  var head = RowBoxes('ItemsRow0');
  var items = {};
  for (var h = 0; h < head.length; h++) {
    if (!(head[h].value in items)) items[head[h].value] = '';
    for (var r = 1; document.getElementById('ItemsRow' + r); r++) {
      var boxes = RowBoxes('ItemsRow' + r);
      for (var i = 0; i < boxes.length; i++) {
        if (boxes[i].id == head[h].id && boxes[i].checked) items[head[h].value] += boxes[i].value;
      }
    }
  }
  for (var id in items) {
    var basket = document.getElementById(id + '_Warenkorb');
    if (basket) basket.value = items[id].length > 0 ? template.replace('[MITETOR-UGS-Content]', items[id]) : '';
  }
  document.getElementById('Baskets').style.display = '';
}
function AbortOrdering() {
  document.getElementById('Baskets').style.display = 'none';
}

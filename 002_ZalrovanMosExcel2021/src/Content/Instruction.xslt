<?xml version="1.0" encoding="utf-8"?>
<!--
  The instruction page of one project (DataSetUtility.NewProjectDataSet), shown by CommandForm.
  CommandForm calls practice(), applyStatus(json) and changeTab(n) and reads the hidden inputs.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:m="http://tempuri.org/MosDataSet.xsd" exclude-result-prefixes="m">
  <xsl:output method="html" encoding="utf-8" />
  <xsl:template match="/m:MosDataSet">
    <html>
      <head>
        <title><xsl:value-of select="m:Project/m:Name" /></title>
        <script type="text/javascript">
var tasks = [<xsl:for-each select="m:Task"><xsl:sort select="m:Number" data-type="number" />{ id: <xsl:value-of select="m:Id" />, number: <xsl:value-of select="m:Number" /> }<xsl:if test="position() != last()">, </xsl:if></xsl:for-each>];
function setValue(name, id, value) { document.getElementById(name + id).value = value ? '1' : '0'; }
function findTask(number, other) {
  for (var i = 0; i != tasks.length; i++) if (tasks[i].number == number) return tasks[i];
  return other;
}
function practice() {
  for (var i = 0; i != tasks.length; i++) document.getElementById('status' + tasks[i].id).style.display = 'none';
}
function applyStatus(json) {
  var statuses = eval('(' + json + ')');
  for (var i = 0; i != statuses.length; i++) {
    var s = statuses[i], id = findTask(s.Index, tasks[i]).id;
    setValue('task_iscomplete_', id, s.IsComplete);
    setValue('task_isreserve_', id, s.IsReserve);
    setValue('task_isreaded_', id, s.IsReaded);
    document.getElementById('complete' + id).checked = s.IsComplete;
    document.getElementById('reserve' + id).checked = s.IsReserve;
  }
}
function changeTab(n) {
  var shown = findTask(n, tasks[0]);
  for (var i = 0; i != tasks.length; i++) document.getElementById('task' + tasks[i].id).style.display = tasks[i] == shown ? 'block' : 'none';
  setValue('task_isreaded_', shown.id, true);
}
document.oncontextmenu = function () { window.external.DocumentContextmenu(); return false; };
        </script>
      </head>
      <body>
        <h1>プロジェクト<xsl:value-of select="m:Project/m:Number" />: <xsl:value-of select="m:Project/m:Name" /></h1>
        <p>
          <xsl:for-each select="m:Task">
            <xsl:sort select="m:Number" data-type="number" />
            <a href="#" onclick="changeTab({m:Number}); return false;">問題<xsl:value-of select="m:Number" /></a>
            <xsl:text> </xsl:text>
          </xsl:for-each>
        </p>
        <xsl:for-each select="m:Task">
          <xsl:sort select="m:Number" data-type="number" />
          <div id="task{m:Id}">
            <h2>問題<xsl:value-of select="m:Number" /></h2>
            <p><xsl:value-of select="m:Name" /></p>
            <input type="hidden" id="task_iscomplete_{m:Id}" value="0" />
            <input type="hidden" id="task_isreserve_{m:Id}" value="0" />
            <input type="hidden" id="task_isreaded_{m:Id}" value="0" />
            <p id="status{m:Id}">
              <label><input type="checkbox" id="complete{m:Id}" onclick="setValue('task_iscomplete_', {m:Id}, this.checked)" />解答済み</label>
              <label><input type="checkbox" id="reserve{m:Id}" onclick="setValue('task_isreserve_', {m:Id}, this.checked)" />あとで見直す</label>
            </p>
          </div>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

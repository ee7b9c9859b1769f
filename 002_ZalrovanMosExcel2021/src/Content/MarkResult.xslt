<?xml version="1.0" encoding="utf-8"?>
<!-- The report page of one test result (DataSetUtility.NewTestResultDataSet), shown by ReportPanel. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:m="http://tempuri.org/MosDataSet.xsd" exclude-result-prefixes="m">
  <xsl:output method="html" encoding="utf-8" />
  <xsl:key name="project" match="m:Project" use="m:Id" />
  <xsl:key name="task" match="m:Task" use="m:Id" />
  <xsl:template match="/m:MosDataSet">
    <html>
      <head><title>採点結果</title></head>
      <body>
        <xsl:for-each select="m:TestResult">
          <h1><xsl:value-of select="../m:Test/m:Name" /></h1>
          <p>得点: <xsl:value-of select="m:Point" />
            <xsl:choose>
              <xsl:when test="m:IsSuccess = 'true'"> 合格</xsl:when>
              <xsl:otherwise> 不合格</xsl:otherwise>
            </xsl:choose>
          </p>
        </xsl:for-each>
        <xsl:for-each select="m:ProjectResult">
          <xsl:sort select="key('project', m:ProjectId)/m:Number" data-type="number" />
          <xsl:variable name="projectResult" select="." />
          <xsl:variable name="project" select="key('project', m:ProjectId)" />
          <h2>プロジェクト<xsl:value-of select="$project/m:Number" />: <xsl:value-of select="$project/m:Name" /></h2>
          <table>
            <xsl:for-each select="../m:TaskResult[m:ProjectResultId = $projectResult/m:Id]">
              <xsl:sort select="key('task', m:TaskId)/m:Number" data-type="number" />
              <xsl:variable name="task" select="key('task', m:TaskId)" />
              <tr>
                <td><input type="radio" name="task" id="project{$project/m:Id}_task{m:TaskId}" /></td>
                <td>問題<xsl:value-of select="$task/m:Number" /></td>
                <td><xsl:value-of select="$task/m:Name" /></td>
                <td>
                  <xsl:choose>
                    <xsl:when test="m:IsSuccess = 'true'">○</xsl:when>
                    <xsl:otherwise>×</xsl:otherwise>
                  </xsl:choose>
                </td>
              </tr>
            </xsl:for-each>
          </table>
          <button type="button" onclick="window.external._test_result_confirm_button_click({m:Id})">確認</button>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

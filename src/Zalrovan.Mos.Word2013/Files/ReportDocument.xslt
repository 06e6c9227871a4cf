<?xml version="1.0" encoding="utf-8"?>
<!--
  印刷用の成績レポート (Work\ReportDocument.html) を作ります。
  入力は DataSetUtility.NewReportDataSet の XML (名前空間なし) です。
  Header (Title, TestNumber, Name, TestDate, Point)、TestResultSummary (Number, IsValid)、
  TestResultSectionSummary (IsValid, Width, SectionName, SectionNumber) と問題集の表を読みます。
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />

  <xsl:template match="/MosDataSet">
    <xsl:variable name="header" select="Header" />
    <xsl:variable name="test" select="Test[Sort = $header/TestNumber]" />
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title><xsl:value-of select="$header/Title" /></title>
        <style type="text/css">
          body { font-family: sans-serif; font-size: 10pt; }
          table { border-collapse: collapse; margin-bottom: 1em; }
          th, td { border: 1px solid #808080; padding: 2px 6px; text-align: left; }
          .bar { background-color: #808080; height: 10px; }
        </style>
      </head>
      <body>
        <h1><xsl:value-of select="$header/Title" /></h1>
        <table>
          <tr><th>テスト</th><td><xsl:value-of select="$test/Name" /></td></tr>
          <tr><th>氏名</th><td><xsl:value-of select="$header/Name" />&#160;</td></tr>
          <tr><th>実施日</th><td><xsl:value-of select="translate(substring($header/TestDate, 1, 10), '-', '/')" /></td></tr>
          <tr><th>得点</th><td><xsl:value-of select="$header/Point" /> 点</td></tr>
        </table>

        <h2>問題別の結果</h2>
        <table>
          <tr><th>問題</th><th>内容</th><th>結果</th></tr>
          <xsl:for-each select="TestResultSummary">
            <xsl:sort select="Number" data-type="number" />
            <xsl:variable name="number" select="Number" />
            <xsl:variable name="question" select="/MosDataSet/Question[TestId = $test/TestId and Number = $number]" />
            <tr>
              <td><xsl:value-of select="Number" /></td>
              <td><xsl:value-of select="/MosDataSet/QuestionTask[QuestionId = $question/QuestionId and Number = 1]/TargetName" />&#160;</td>
              <td>
                <xsl:choose>
                  <xsl:when test="IsValid = 'true'">○</xsl:when>
                  <xsl:otherwise>×</xsl:otherwise>
                </xsl:choose>
              </td>
            </tr>
          </xsl:for-each>
        </table>

        <h2>分野別の結果</h2>
        <table>
          <tr><th>分野</th><th>正解率</th><th>判定</th></tr>
          <xsl:for-each select="TestResultSectionSummary">
            <xsl:sort select="SectionNumber" data-type="number" />
            <tr>
              <td><xsl:value-of select="SectionName" /></td>
              <td style="width: 403px;"><div class="bar" style="width: {Width}px;">&#160;</div></td>
              <td>
                <xsl:choose>
                  <xsl:when test="IsValid = 'true'">合格圏</xsl:when>
                  <xsl:otherwise>要学習</xsl:otherwise>
                </xsl:choose>
              </td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

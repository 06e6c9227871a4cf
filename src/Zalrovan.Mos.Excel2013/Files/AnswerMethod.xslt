<?xml version="1.0" encoding="utf-8"?>
<!--
  解答フォームの標準解答 (Work\AnswerMethod.html) を作ります。
  入力は DataSetUtility.NewAnswerDataSet の XML (名前空間なし) です。
  AnswerMethod.Contents は HTML の断片 (<br/>、&yen; など) なので、そのまま出力します。
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title>標準解答</title>
        <style type="text/css">
          body { font-family: sans-serif; font-size: 10pt; }
          img { max-width: 100%; }
        </style>
      </head>
      <body>
        <xsl:for-each select="Question">
          <xsl:sort select="Number" data-type="number" />
          <xsl:variable name="questionId" select="QuestionId" />
          <h1>
            <xsl:value-of select="Number" />. <xsl:value-of select="/MosDataSet/QuestionTask[QuestionId = $questionId and Number = 1]/TargetName" />
          </h1>
          <ol>
            <xsl:for-each select="/MosDataSet/AnswerMethod[QuestionId = $questionId]">
              <xsl:sort select="Number" data-type="number" />
              <li>
                <xsl:value-of select="Contents" disable-output-escaping="yes" />
                <xsl:if test="ImageFile">
                  <br />
                  <img src="data:image/png;base64,{ImageFile}" alt="" />
                </xsl:if>
              </li>
            </xsl:for-each>
          </ol>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

<?xml version="1.0" encoding="utf-8"?>
<!--
  完成例のページ (Work\ResultImages.html) を作ります。
  入力は DataSetUtility.GetResultImageDataSet の XML (名前空間なし) です。
  画像は Work\ResultImages\Test{Sort}\{Name} にコピーされています。
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
        <title>完成例</title>
        <style type="text/css">
          body { font-family: sans-serif; font-size: 10pt; }
          img { max-width: 100%; border: 1px solid #c0c0c0; }
        </style>
      </head>
      <body>
        <xsl:for-each select="Test">
          <xsl:variable name="testId" select="TestId" />
          <xsl:variable name="sort" select="Sort" />
          <h1><xsl:value-of select="Name" /> 完成例</h1>
          <xsl:for-each select="/MosDataSet/TestResultImage[TestId = $testId]">
            <xsl:sort select="Number" data-type="number" />
            <div class="sample">
              <p><xsl:value-of select="Number" />ページ目</p>
              <img src="ResultImages/Test{$sort}/{Name}" alt="{Name}" />
            </div>
          </xsl:for-each>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

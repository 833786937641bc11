<?xml version="1.0" encoding="UTF-8"?>
<!-- Log dei controlli come pagina (Log modalita' 3); con il parametro gravita = '1'
     (LogGravita1) mostra solo i possibili errori. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="UTF-8"/>
  <xsl:param name="gravita"/>

  <xsl:template match="/">
    <html>
      <head><title>Esito dei controlli</title></head>
      <body>
        <h3>
          <xsl:choose>
            <xsl:when test="$gravita = '1'">Possibili errori presenti nel file</xsl:when>
            <xsl:otherwise>Errori presenti nel file</xsl:otherwise>
          </xsl:choose>
        </h3>
        <table border="1">
          <tr><th>Gravità</th><th>Contesto</th><th>Riferimenti</th><th>Descrizione</th></tr>
          <xsl:for-each select="*//Errore[$gravita != '1' or @gravita = '1']">
            <tr>
              <td>
                <xsl:choose>
                  <xsl:when test="@gravita = '1'">possibile errore</xsl:when>
                  <xsl:otherwise>errore</xsl:otherwise>
                </xsl:choose>
              </td>
              <td><xsl:value-of select="@contesto"/></td>
              <td>
                <xsl:for-each select="chiave">
                  <xsl:value-of select="concat(@valore, ' ', ., ' ')"/>
                </xsl:for-each>
              </td>
              <td><xsl:value-of select="messaggio"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>

</xsl:stylesheet>

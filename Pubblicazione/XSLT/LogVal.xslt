<?xml version="1.0" encoding="utf-8"?>
<!-- The validation report (Elaborazione) as the page the Log window shows. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:template match="/Elaborazione">
    <html>
      <body>
        <h3>Esito della validazione del file <xsl:value-of select="NomeFile" /></h3>
        <p>Inizio: <xsl:value-of select="Inizio" /> - Fine: <xsl:value-of select="Fine" /></p>
        <xsl:if test="not(Errori/Errore)">
          <p>Nessun errore.</p>
        </xsl:if>
        <xsl:if test="Errori/Errore">
          <p>Errori: <xsl:value-of select="count(Errori/Errore)" /></p>
          <table border="1">
            <tr>
              <td>Riga</td><td>Pos.</td><td>AnnoMese</td><td>CF Azienda</td><td>Matricola</td>
              <td>CF Lavoratore</td><td>CF Collaboratore</td><td>Errore</td>
            </tr>
            <xsl:for-each select="Errori/Errore">
              <tr>
                <td><xsl:value-of select="@riga" /></td>
                <td><xsl:value-of select="@pos" /></td>
                <td><xsl:value-of select="@AnnoMeseDenuncia" /></td>
                <td><xsl:value-of select="@CFAzienda" /></td>
                <td><xsl:value-of select="@Matricola" /></td>
                <td><xsl:value-of select="@CFLavoratore" /></td>
                <td><xsl:value-of select="@CFCollaboratore" /></td>
                <td><xsl:value-of select="." /></td>
              </tr>
            </xsl:for-each>
          </table>
        </xsl:if>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

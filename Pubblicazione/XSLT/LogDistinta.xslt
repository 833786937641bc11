<?xml version="1.0" encoding="utf-8"?>
<!-- LogDistinta: summary of a declaration (Log mode 2): sender, and for each company its period
     and its counts of individual declarations and collaborators. NomeFile is the file's name. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html"/>
  <xsl:param name="NomeFile"/>
  <xsl:template match="/DenunceRetributiveMensili">
    <html>
      <body>
        <h3>Distinta del file <xsl:value-of select="$NomeFile"/></h3>
        <p>Mittente: <xsl:value-of select="DatiMittente/CFMittente"/> - <xsl:value-of select="DatiMittente/RagSocMittente"/></p>
        <table border="1">
          <tr><th>Azienda</th><th>Ragione sociale</th><th>Periodo</th><th>Denunce individuali</th><th>Collaboratori</th></tr>
          <xsl:for-each select="Azienda">
            <tr>
              <td><xsl:value-of select="CFAzienda"/></td>
              <td><xsl:value-of select="RagSocAzienda"/></td>
              <td><xsl:value-of select="AnnoMeseDenuncia"/></td>
              <td><xsl:value-of select="count(ListaDenunceIndividuali/DenunciaIndividuale)"/></td>
              <td><xsl:value-of select="count(ListaCollaboratori/Collaboratore)"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>

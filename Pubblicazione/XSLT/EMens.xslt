<?xml version="1.0" encoding="UTF-8"?>
<!-- Controlli della denuncia (fase 3): da <nome>_CC.xml al log dei controlli Temp\LogVal.xml.
     Ogni Errore ha @gravita ('3' grave, '1' possibile), @contesto, le chiavi che FenviRioErr
     confronta e il messaggio. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns:ext="urn:LANDERIOExtObjects" exclude-result-prefixes="ext">
  <xsl:output method="xml" encoding="UTF-8" indent="no"/>
  <xsl:param name="oggi"/>
  <xsl:param name="vers"/>

  <xsl:template match="/">
    <LogControlli data="{$oggi}" versione="{$vers}">
      <xsl:apply-templates select="DenunceRetributiveMensili/DatiMittente | DenunceRetributiveMensili/Azienda"/>
    </LogControlli>
  </xsl:template>

  <xsl:template match="DatiMittente">
    <xsl:if test="ext:CodiceFiscaleEsatto(string(CFMittente)) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Codice fiscale del mittente errato: ', CFMittente)"/>
      </xsl:call-template>
    </xsl:if>
  </xsl:template>

  <xsl:template match="Azienda">
    <xsl:if test="ext:CodiceFiscaleEsatto(string(CFAzienda)) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat(&quot;Codice fiscale dell'azienda errato: &quot;, CFAzienda)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:apply-templates select="ListaDenunceIndividuali | ListaCollaboratori/Collaboratore"/>
  </xsl:template>

  <xsl:template match="ListaDenunceIndividuali">
    <xsl:if test="ext:MatricolaEsatta(string(Matricola)) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Matricola errata: ', Matricola)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:if test="normalize-space(CaratteristicheContributive/CSC) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Caratteristiche contributive (CSC) assenti per la matricola ', Matricola)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:apply-templates select="DenunciaIndividuale"/>
  </xsl:template>

  <xsl:template match="DenunciaIndividuale">
    <xsl:variable name="am" select="string(../../AnnoMeseDenuncia)"/>
    <xsl:variable name="cc">
      <xsl:for-each select="../CaratteristicheContributive/CSC | ../CaratteristicheContributive/CA">
        <xsl:value-of select="."/>
      </xsl:for-each>
    </xsl:variable>
    <xsl:if test="ext:CodiceFiscaleEsatto(string(CFLavoratore)) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Codice fiscale del lavoratore errato: ', CFLavoratore)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:if test="not(ext:CompatibilitaQualTC(string(Qualifica1), string(Qualifica2), string(TipoContribuzione)))">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Qualifica ', Qualifica1, Qualifica2, ' incompatibile con il tipo contribuzione ', TipoContribuzione)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:if test="Qualifica3 != '' and ext:IncompatibilitaQual3TC(string(Qualifica3), string(TipoContribuzione), $am)">
      <xsl:call-template name="Errore">
        <xsl:with-param name="gravita" select="'1'"/>
        <xsl:with-param name="messaggio" select="concat('Qualifica3 ', Qualifica3, ' forse incompatibile con il tipo contribuzione ', TipoContribuzione)"/>
      </xsl:call-template>
    </xsl:if>
    <xsl:for-each select="DatiRetributivi[TipoLavoratore != ''][string-length($cc) &gt;= 5]">
      <xsl:variable name="tl" select="string(TipoLavoratore)"/>
      <xsl:if test="not(ext:CompatibilitaTipoLav($tl, $am, string($cc), string(../Qualifica1), string(../Qualifica2), string(../TipoContribuzione)))">
        <xsl:for-each select="..">
          <xsl:call-template name="Errore">
            <xsl:with-param name="messaggio" select="concat('Tipo lavoratore ', $tl, ' incompatibile con le caratteristiche contributive ', $cc)"/>
          </xsl:call-template>
        </xsl:for-each>
      </xsl:if>
    </xsl:for-each>
    <xsl:variable name="ass" select="Assunzione/GiornoAssunzione"/>
    <xsl:variable name="cess" select="Cessazione/GiornoCessazione"/>
    <xsl:variable name="fuori">
      <xsl:choose>
        <xsl:when test="$ass and $cess">
          <xsl:for-each select="DatiRetributivi/Settimana[not(ext:SettimanaMeseConAssCess(number(IdSettimana), $am, number($ass), number($cess)))]">
            <xsl:value-of select="concat(' ', IdSettimana)"/>
          </xsl:for-each>
        </xsl:when>
        <xsl:when test="$ass">
          <xsl:for-each select="DatiRetributivi/Settimana[not(ext:SettimanaMeseConAss(number(IdSettimana), $am, number($ass)))]">
            <xsl:value-of select="concat(' ', IdSettimana)"/>
          </xsl:for-each>
        </xsl:when>
        <xsl:when test="$cess">
          <xsl:for-each select="DatiRetributivi/Settimana[not(ext:SettimanaMeseConCess(number(IdSettimana), $am, number($cess)))]">
            <xsl:value-of select="concat(' ', IdSettimana)"/>
          </xsl:for-each>
        </xsl:when>
        <xsl:otherwise>
          <xsl:for-each select="DatiRetributivi/Settimana[not(ext:SettimanaMese(number(IdSettimana), $am))]">
            <xsl:value-of select="concat(' ', IdSettimana)"/>
          </xsl:for-each>
        </xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:if test="string($fuori) != ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="gravita" select="'1'"/>
        <xsl:with-param name="messaggio" select="concat('Settimane fuori dal mese di denuncia ', $am, ':', $fuori)"/>
      </xsl:call-template>
    </xsl:if>
  </xsl:template>

  <xsl:template match="Collaboratore">
    <xsl:if test="ext:CodiceFiscaleEsatto(string(CFCollaboratore)) = ''">
      <xsl:call-template name="Errore">
        <xsl:with-param name="messaggio" select="concat('Codice fiscale del collaboratore errato: ', CFCollaboratore)"/>
      </xsl:call-template>
    </xsl:if>
  </xsl:template>

  <!-- Errore sul nodo corrente: il contesto e' il nome del nodo, le chiavi vengono dai suoi
       antenati; le chiavi precedono il messaggio, come le legge FenviRioErr. -->
  <xsl:template name="Errore">
    <xsl:param name="gravita" select="'3'"/>
    <xsl:param name="messaggio"/>
    <Errore gravita="{$gravita}" contesto="{local-name()}">
      <xsl:for-each select="ancestor-or-self::Azienda">
        <chiave valore="AnnoMeseDenuncia"><xsl:value-of select="AnnoMeseDenuncia"/></chiave>
        <chiave valore="CFAzienda"><xsl:value-of select="CFAzienda"/></chiave>
      </xsl:for-each>
      <xsl:for-each select="ancestor-or-self::ListaDenunceIndividuali">
        <chiave valore="Matricola"><xsl:value-of select="Matricola"/></chiave>
      </xsl:for-each>
      <xsl:for-each select="self::DenunciaIndividuale">
        <chiave valore="CFLavoratore"><xsl:value-of select="CFLavoratore"/></chiave>
        <chiave valore="Qualifica"><xsl:value-of select="Qualifica1"/></chiave>
        <chiave valore="TipoContribuzione"><xsl:value-of select="TipoContribuzione"/></chiave>
      </xsl:for-each>
      <xsl:for-each select="self::Collaboratore">
        <chiave valore="CAP"><xsl:value-of select="../CAP"/></chiave>
        <chiave valore="ISTAT"><xsl:value-of select="../ISTAT"/></chiave>
        <chiave valore="CFCollaboratore"><xsl:value-of select="CFCollaboratore"/></chiave>
        <chiave valore="TipoRapporto"><xsl:value-of select="TipoRapporto"/></chiave>
        <chiave valore="Aliquota"><xsl:value-of select="Aliquota"/></chiave>
      </xsl:for-each>
      <messaggio><xsl:value-of select="$messaggio"/></messaggio>
    </Errore>
  </xsl:template>

</xsl:stylesheet>

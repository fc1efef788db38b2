<?xml version="1.0"?>
<!-- Shows AutoTestReport.xml, the AutoTestPlanReport that MainAutoTest.WriteXmlAutoTestResultsFile writes, as an HTML page. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html"/>

  <xsl:template match="/AutoTestPlanReport">
    <html>
      <head><title>Test Plan Report</title></head>
      <body>
        <h1>Test Plan Report: <xsl:value-of select="testPlanName"/></h1>
        <table border="1">
          <tr><th>Date</th><td><xsl:value-of select="concat(reportDate, ' ', reportStartTime, ' - ', reportFinishTime, ' (', reportElapsedTime, ')')"/></td></tr>
          <tr><th>Comment</th><td><xsl:value-of select="reportComment"/></td></tr>
          <tr><th>Software Version</th><td><xsl:value-of select="softwareVersion"/></td></tr>
          <tr><th>Test Set</th><td><xsl:value-of select="concat(testSetInformation/serialNumber, ', firmware ', testSetInformation/firmwareVersion, ', ', testSetInformation/bluetoothAddress)"/></td></tr>
          <tr><th>DUT</th><td><xsl:value-of select="concat(dutInformation/bluetoothFriendlyName, ', ', dutInformation/bluetoothAddress)"/></td></tr>
          <tr><th>Test Plan Result</th><td><xsl:apply-templates select="limitCheckStatus"/></td></tr>
        </table>
        <xsl:for-each select="testCaseResults/AutoTestCaseResult">
          <h2>
            <xsl:value-of select="concat(testCaseName, ', round ', count(preceding-sibling::AutoTestCaseResult[testCaseName = current()/testCaseName]) + 1, ': ')"/>
            <xsl:apply-templates select="limitCheckStatus"/>
          </h2>
          <xsl:variable name="c" select="measurementConfiguration"/>
          <table border="1">
            <tr><th>Measurement</th><th>Channel</th><th>Result</th><th>Lower Limit</th><th>Upper Limit</th><th>Status</th></tr>
            <xsl:for-each select="levelMeasurementresult[enabled = 'true']">
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="concat('Level ', referenceResultFrequency, ' Hz (', resultUnits, ')')"/>
                <xsl:with-param name="result" select="'ReferenceResult'"/>
                <xsl:with-param name="status" select="'ReferenceLimitCheckStatus'"/>
                <xsl:with-param name="lower" select="concat($c/levelMeasurementLimits/referenceFrequencyLowerLimitAnalogue, ' analogue, ', $c/levelMeasurementLimits/referenceFrequencyLowerLimitBluetooth, ' Bluetooth')"/>
                <xsl:with-param name="upper" select="concat($c/levelMeasurementLimits/referenceFrequencyUpperLimitAnalogue, ' analogue, ', $c/levelMeasurementLimits/referenceFrequencyUpperLimitBluetooth, ' Bluetooth')"/>
              </xsl:call-template>
              <xsl:for-each select="*[contains(name(), 'ResultEnabled') and . = 'true']">
                <xsl:variable name="n" select="substring(name(), 9, 1)"/>
                <xsl:for-each select="..">
                  <xsl:call-template name="channels">
                    <xsl:with-param name="name" select="concat('Level ', *[name() = concat('relative', $n, 'ResultFrequency')], ' Hz (dB)')"/>
                    <xsl:with-param name="result" select="concat('Relative', $n, 'Result')"/>
                    <xsl:with-param name="status" select="concat('Relative', $n, 'LimitCheckStatus')"/>
                    <xsl:with-param name="lower" select="$c/levelMeasurementLimits/*[name() = concat('frequency', $n, 'LowerLimit')]"/>
                    <xsl:with-param name="upper" select="$c/levelMeasurementLimits/*[name() = concat('frequency', $n, 'UpperLimit')]"/>
                  </xsl:call-template>
                </xsl:for-each>
              </xsl:for-each>
            </xsl:for-each>
            <xsl:for-each select="thdMeasurementresult[enabled = 'true']">
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="concat('THD (', resultUnits, ')')"/>
                <xsl:with-param name="upper" select="$c/thdMeasurementLimits/upperLimit"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="thdPlusNMeasurementresult[enabled = 'true']">
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="concat('THD+N (', resultUnits, ')')"/>
                <xsl:with-param name="upper" select="$c/thdPlusNMeasurementLimits/upperLimit"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="sinadMeasurementresult[enabled = 'true']">
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="'SINAD (dB)'"/>
                <xsl:with-param name="lower" select="$c/sinadMeasurementLimits/lowerLimit"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="stereoSeparationMeasurementresult[enabled = 'true']">
              <tr><td>Stereo Separation (dB)</td><td><xsl:value-of select="$c/stereoSeparationMeasurementConfiguration/measuredChannel"/></td><td><xsl:value-of select="result"/></td>
                <td><xsl:value-of select="$c/stereoSeparationMeasurementLimits/lowerLimit"/></td><td/><td><xsl:apply-templates select="limitCheckStatus"/></td></tr>
            </xsl:for-each>
            <xsl:for-each select="stereoPhaseMeasurementresult[enabled = 'true']">
              <tr><td>Stereo Phase (degrees)</td><td/><td><xsl:value-of select="result"/></td>
                <td/><td><xsl:value-of select="concat('&#177;', $c/stereoPhaseMeasurementLimits/limit)"/></td><td><xsl:apply-templates select="limitCheckStatus"/></td></tr>
            </xsl:for-each>
            <xsl:for-each select="pesqMeasurementresult[enabled = 'true']">
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="concat('PESQ (', status, ')')"/>
                <xsl:with-param name="result" select="'PesqScore'"/>
                <xsl:with-param name="lower" select="concat($c/pesqMeasurementLimits/lowerLimit, ' ', $c/pesqMeasurementLimits/target)"/>
              </xsl:call-template>
              <xsl:call-template name="channels">
                <xsl:with-param name="name" select="'MOS'"/>
                <xsl:with-param name="result" select="'MosScore'"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="frequencyResponseMeasurementResult[enabled = 'true']">
              <xsl:call-template name="points">
                <xsl:with-param name="name" select="'Frequency Response (dB)'"/>
                <xsl:with-param name="x" select="frequencyPoints"/>
                <xsl:with-param name="unit" select="'Hz'"/>
                <xsl:with-param name="limits" select="$c/frequencyResponseMeasurementLimits"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="thdPlusNvsFrequencyMeasurementResult[enabled = 'true']">
              <xsl:call-template name="points">
                <xsl:with-param name="name" select="'THD+N vs Frequency'"/>
                <xsl:with-param name="x" select="frequencyPoints"/>
                <xsl:with-param name="unit" select="'Hz'"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="thdPlusNvsLevelMeasurementResult[enabled = 'true']">
              <xsl:call-template name="points">
                <xsl:with-param name="name" select="'THD+N vs Level'"/>
                <xsl:with-param name="x" select="levelValues"/>
                <xsl:with-param name="unit" select="'dB'"/>
              </xsl:call-template>
            </xsl:for-each>
            <xsl:for-each select="fftMeasurementResult[enabled = 'true']">
              <xsl:call-template name="points">
                <xsl:with-param name="name" select="'FFT'"/>
                <xsl:with-param name="x" select="frequencyPoints"/>
                <xsl:with-param name="unit" select="'Hz'"/>
              </xsl:call-template>
            </xsl:for-each>
          </table>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>

  <!-- A numeric measurement (the context): a row for the left channel, and one for the right when stereo. -->
  <xsl:template name="channels">
    <xsl:param name="name"/><xsl:param name="result" select="'Result'"/><xsl:param name="status" select="'LimitCheckStatus'"/>
    <xsl:param name="lower"/><xsl:param name="upper"/>
    <xsl:for-each select="*[name() = concat('leftChannel', $result) or (../stereo | ../twoSpeakers) = 'true' and name() = concat('rightChannel', $result)]">
      <xsl:variable name="channel" select="substring-before(name(), 'Channel')"/>
      <tr><td><xsl:value-of select="$name"/></td><td><xsl:value-of select="$channel"/></td><td><xsl:value-of select="."/></td>
        <td><xsl:value-of select="$lower"/></td><td><xsl:value-of select="$upper"/></td>
        <td><xsl:apply-templates select="../*[name() = concat($channel, 'Channel', $status)]"/></td></tr>
    </xsl:for-each>
  </xsl:template>

  <!-- A graph measurement (the context): a row per channel with its points, "x unit: value". -->
  <xsl:template name="points">
    <xsl:param name="name"/><xsl:param name="x"/><xsl:param name="unit"/><xsl:param name="limits"/>
    <xsl:for-each select="leftChannelResults | rightChannelResults[../stereo = 'true']">
      <tr><td><xsl:value-of select="$name"/></td><td><xsl:value-of select="substring-before(name(), 'Channel')"/></td>
        <td><xsl:for-each select="*"><xsl:variable name="i" select="position()"/><xsl:value-of select="concat($x/*[$i], ' ', $unit, ': ', ., '; ')"/></xsl:for-each></td>
        <td colspan="2">
          <xsl:for-each select="$limits/*[contains(name(), 'StartFrequency')]">
            <xsl:value-of select="concat(substring-before(name(), 'StartFrequency'), ': ', ., ' Hz ', following-sibling::*[1], ' dB to ', following-sibling::*[2], ' Hz ', following-sibling::*[3], ' dB')"/><br/>
          </xsl:for-each>
        </td>
        <td><xsl:apply-templates select="../limitCheckStatus"/></td></tr>
    </xsl:for-each>
  </xsl:template>

  <!-- A limit check status, as Passed, Failed or No Limit. -->
  <xsl:template match="*[contains(name(), 'imitCheckStatus')]">
    <xsl:choose>
      <xsl:when test=". = 'Pass'">Passed</xsl:when>
      <xsl:when test=". = 'Disabled' or . = 'Invalid'">No Limit</xsl:when>
      <xsl:otherwise>Failed</xsl:otherwise>
    </xsl:choose>
  </xsl:template>

</xsl:stylesheet>

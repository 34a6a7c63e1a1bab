Imports System.Runtime.InteropServices
Imports yadv = yadvdata.cls_data.enumIniKeyDataRessources

Module mod_DALSATRO_globalvariable

    '=====================
    'Programmspezifisch
    '=====================
    Public clsConvertDALSATRO As New cls_DALSATRO_convert
    '=====================
    'Globale Strukturen
    '=====================
    Public Structure RecorderData
        Public FileName As String
        Public SerialNo As String
        Public RecorderTyp As String
        Public TimeStart As String
        Public TimeEnd As String
        Public FileNamePath As String
    End Structure
    ''' <summary>
    ''' The list holds structures, so an element read through the indexer is a copy. To change a
    ''' field, copy the element out, change the copy, and assign it back to the same index.
    ''' </summary>
    Public gl_ListRecorderData As New List(Of RecorderData)
    Public Structure TestTemperatur
        Public TestTemp As Double
        Public Uniformity As Double
        Public Contrtemp As Double
        Public Recoverytest As Boolean
    End Structure
    Public gl_ListTestTemperatur As New List(Of TestTemperatur)
    Public Structure FieldText
        Public FieldNo As Integer
        Public FieldLabel As String
        Public Text As String
        Public FooterVisible As Boolean
        Public SheetVisible As Boolean
    End Structure
    Public gl_ListFieldText As New List(Of FieldText)
    Public Structure CommentText ' Comment.ini
        Public No As Integer
        Public CommentLable As String
        Public Text As String
    End Structure
    Public gl_ListCommentText As New List(Of CommentText)
    Public Structure CorretionData
        Public ChannelName As String
        Public ChannelNo As String
        Public ChannelIndex As Integer
        Public ChannelCountNo As Integer
        Public TCSerialNo As String
    End Structure
    Public gl_ListCorretionData As New List(Of CorretionData)
    Public Structure ListCellName
        Public CellName As String
        Public SheetName As String
        Public SheetNo As Integer
        Public Row As Integer
        Public Column As Integer
    End Structure
    Public gl_ListCellName As New List(Of ListCellName)
    Public Structure CorretionDataTemplates
        Public TCSerialNo As String
        Public TCValue1 As String
        Public TCValue2 As String
        Public TCValue3 As String
        Public TCValue4 As String
        Public TCValue5 As String
        Public TCValue6 As String
        Public TCValue7 As String
        Public TCValue8 As String
        Public TCValue9 As String
        Public TCValue10 As String
        Public TCValue11 As String
        Public TCValue12 As String
    End Structure
    Public gl_ListCorretionDataTemplates As New List(Of CorretionDataTemplates)
    Public Structure DALSATROResults
        Public sTestNo As String
        Public sTemperatur As String
        ''' <summary>
        ''' These fields are Integer while TestTemperatur.TestTemp is Double. An implicit conversion
        ''' rounds to the nearest even number, so 12.5 becomes 12 and 13.5 becomes 14.
        ''' </summary>
        Public TestTemperatur As Integer
        Public Uniformity As Integer
        Public TestNo As Integer
        'Max Temprature collected from entered set temp plus max tollerance uniformity
        Public TestTemperaturMax As Integer
        'Min Temprature collected from entered set temp minus max tollerance uniformity
        Public TestTemperaturMin As Integer
        'Suche höchste Wert Overshot
        'Value and deviation from set temperatur for Messwert
        Public dOverShotHighValue As Double
        Public dOverShotHighValueDeviation As Double
        Public iOverShotHighChannel As Integer
        Public sOverShotHighChannelName As String
        Public sOverShotHighTime As String
        Public lOverShotHighTimeInSec As Long
        Public sOverShotHighDate As String
        'Suche tiefster Wert nach Start des Tests
        'Value and deviation from set temperatur for Messwert
        Public dMinValue As Double
        Public dMinValueDeviation As Double
        'Channel information  for min value
        Public iMinChannel As Integer
        Public sMinChannelName As String
        Public sMinTime As String
        Public lMinTimeInSec As Long
        Public sMinDate As String
        'Suche höchster Wert nach Start des Tests
        'Value and deviation from set temperatur for Messwert
        Public dMaxValue As Double
        Public dMaxValueDeviation As Double
        'Channel information  for max value
        Public iMaxChannel As Integer
        Public sMaxChannelName As String
        Public sMaxTime As String
        Public lMaxTimeInSec As Long
        Public sMaxDate As String
        'Pass fail information
        Public sPassFailMin As String
        Public sPassFailMax As String
        Public sPassFailOver As String
        Public sPassFailcomplete As String
        Public iPassFailMin As Integer
        Public iPassFailMax As Integer
        Public iPassFailOver As Integer
        Public iPassFailcomplete As Integer
        'Suche erste Werti im Toleranz
        Public iFirstInRangeChannel As Integer
        Public sFirstInRangeChannelName As String
        Public sFirstInRangeTime As String
        Public lFirstInRangeTimeInSec As Long
        Public sFirstInRangeDate As String
        Public lFirstInRangesMeasurementIndex As Long
        'Suche erste Wert ausserhalb Toleranz
        Public iFirstOutRangeChannel As Integer
        Public sFirstOutRangeChannelName As String
        Public sFirstOutRangeTime As String
        Public lFirstOutRangeTimeInSec As Long
        Public sFirstOutRangeDate As String
        Public lFirstOutRangesMeasurementIndex As Long
        'Suche letze Werti im Toleranz
        Public iLastInRangeChannel As Integer
        Public sLastInRangeChannelName As String
        Public sLastInRangeTime As String
        Public sLastInRangeDate As String
        Public lLastInRangeTimeInSec As Long
        Public lLastInRangeMeasurementIndex As Long
        'Stabilisation slected with ini
        Public iStabilisationPoint As Long
        Public sStabilisationPointTime As String
        Public lStabilisationPointTimeInSec As Long
        Public sStabilisationPointDate As String
        'Stabilisation slected with ini
        Public lStabilisationPointMeasurementIndex As Long
        'Recovery test
        Public sRecoveryTestTime As String
        Public lRecoveryTestTimeInSec As Long
        Public sRecoveryTestDate As String
        Public lRecoveryTestMeasurementIndex As Long

        'Suche erste Werti nach Stop des Tests
        Public iLastChannel As Integer
        Public sLastChannelName As String
        Public sLastTime As String
        Public sLastDate As String
        Public lLastTimeInSec As Long
        Public lLastMeasurementIndex As Long
    End Structure
    Public gl_ListDALSATROResults As New List(Of DALSATROResults)
    '=====================
    'Daten Aufzeichnngen Strukturen
    '=====================
    Public gl_ListMeasurementValueAllData As New List(Of yadvdata.cls_ListMeasurementValues)
    ''' <summary>
    ''' There are exactly twelve per-temperature lists, so only twelve test temperatures can each
    ''' have their own store here.
    ''' </summary>
    Public gl_ListMeasurementValueTestTemp1 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp2 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp3 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp4 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp5 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp6 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp7 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp8 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp9 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp10 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp11 As New List(Of yadvdata.cls_ListMeasurementValues)
    Public gl_ListMeasurementValueTestTemp12 As New List(Of yadvdata.cls_ListMeasurementValues)

    '=====================
    'Globale Variable
    '=====================

    Public gl_CultureProgramm As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
    ''' <summary>
    ''' Both cultures are captured once, when the module is first used, so gl_CultureOriginal keeps
    ''' that starting culture even if gl_CultureProgramm is later reassigned.
    ''' </summary>
    Public gl_CultureOriginal As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

    ''' <summary>
    ''' The separators are read once, when the module is first used. A later change of the thread
    ''' culture does not update them, so text built with them keeps the starting culture's format.
    ''' </summary>
    Public gl_sSeparatorList As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    Public gl_sSeparatorDec As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public gl_sSeparatorThous As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
    Public gl_sSeparatorDate As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sSeparatorTime As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator


    ''' <summary>
    ''' These paths are built once, when any member of this module is first used.
    ''' gl_sPathAllUserApplication and gl_sPrgName must already hold their values then.
    ''' gl_sPathAllUserApplication must end with a path separator, because the file name is appended
    ''' without one.
    ''' </summary>
    Public gl_sIniFileDALSATRO As String = mod_globalvariable.gl_sPathAllUserApplication & mod_function.gl_sPrgName & "_DALSATRO.ini"
    Public gl_sIniFileDALSATROCorrectionFactor As String = mod_globalvariable.gl_sPathAllUserApplication & "Correctionfactor.ini"

    Public gl_sStartTime As String = ""
    Public gl_sEndDate As String = ""
    Public gl_sEndTime As String = ""
    Public gl_lStartTimeInSec As Long
    Public gl_lEndTimeInSec As Long
    Public gl_iValueCount As Integer

    '//muss vorbelgt sein, wenn Meas vor Calc kommt or channel index beinhaltet for Messdaten
    Public gl_iChannelCountOriginal As Integer = 0
    Public gl_iChannelCountMeas As Integer = 0
    Public gl_iChannelCountMath As Integer = 0
    Public gl_iChannelCountExt As Integer = 0
    Public gl_iChannelCount As Integer = 0
    ''' <summary>
    ''' Starts at 1, unlike the channel counts, which start at 0.
    ''' </summary>
    Public gl_iTempCount As Integer = 1

    'file summary
    'FileName ist in Data
    'Beginn der Messung ist in Data
    'Ende der Messung ist in Data
    'Temp count wird ermittelt
    'Channel count wird ermittelt
    Public gl_bLastSettings As Boolean = False
    Public gl_iOverviewDiplay As Integer = 0 'default
    Public gl_iZoomFactor As Integer = 30 'default
    Public gl_iLineSiceCalc As Integer = 1 'default
    Public gl_iLineSiceMeasurement As Integer = 1

    Public gl_bUsecc1 As Boolean
    Public gl_sCC1ConfigFile As String
    Public gl_sTemplateFile As String
    '******************************************************
    'Ini Datei DALSATRO für Messstelle
    '******************************************************
    Public gl_bCorrecteddata As Boolean
    Public gl_sFilename As String
    Public gl_iTestCount As Integer
    Public gl_sFileStartDate As String
    Public gl_sFileStartTime As String

    Public gl_sFileEndDate As String
    Public gl_sFileEndTime As String

    Public gl_iStabilityperiod As Integer
    Public gl_iStabilityperiodinSec As Integer
    Public gl_iDataperiod As Integer
    Public gl_iDataperiodInSec As Integer
    Public gl_dStabilisationTolerance As Double
    'von vorlage DALSATRO ini
    Public gl_iAnzahlMinimumWerteImToleranzbereich As Integer
    ''' <summary>
    ''' Arrays declared without a size are Nothing until they are assigned or ReDim'ed. Check for
    ''' Nothing before reading Length or an element.
    ''' </summary>
    Public gl_sArrIncludeChannel() As String
    Public gl_sArrExcludeChannel() As String
    Public gl_sArrChannelList() As String
    Public gl_sArrChannelListTagName() As String
    Public gl_sTempUnit As String
    Public gl_bFooterDate As Boolean             'Vorgabe ini
    Public gl_bFooterFilename As Boolean
    Public gl_sFooter As String                  'Vorgabe ini
    Public gl_bManuelTimeset As Boolean          'Vorgabe ini
    Public gl_bAdvancedView As Boolean          'Vorgabe ini
    Public gl_sDefaultviewer As String           'Vorgabe ini
    Public gl_sDefaultviewerMW As String         'Vorgabe ini
    'für die farbliche zuordnung der MIN MAX wert und Stabi
    Public gl_iColorMin As Integer
    Public gl_iColorMax As Integer
    Public gl_iColorstabilisation As Integer
    'für die Stabilisationsdefinition Windows Suche nach (DH oder DM)
    Public gl_ArrayIColor(47) As Integer
    ''' <summary>
    ''' This two-dimensional array has no size until it is ReDim'ed or assigned.
    ''' </summary>
    Public gl_ArrayCorretionData(,) As Double
    Public gl_iSampleRate As Integer
    Public gl_bNoColor As Boolean = True

    ''' <summary>
    ''' This is a Long array despite the i prefix. Like the arrays below it, it is Nothing until it
    ''' is dimensioned.
    ''' </summary>
    Public gl_iStabilisationPoint() As Long 'Speicher in Tabelle die Werte des Messwertes welches als stabil gilt.

    Public gl_iScansProTemperatur() As Integer 'Anzahl Messpunkte für die Temperatur gemäss eingabe ini
    Public gl_sTemperaturen() As String 'Array in Messstellenprüfung DALSATRO dessen Temperaturen

    ''' <summary>
    ''' Each marker starts with a space so it can be appended directly after a value's text.
    ''' </summary>
    Public gl_sMarkerKleinerMinWort As String = " [<]"
    Public gl_sMarkerGroesserMaxWort As String = " [>]"
    Public gl_sMarkerStabitime As String = " [*]"

    '=========================================================================================================================
    '*Schalter zuordnung
    '=========================================================================================================================
    '= #DEFINE gl_bShowRecoverytest    >> "false"  TRUE wenn Recoverytest durchgeführt wurde, sonst false
    '======================================================================
    Public gl_bShowRecoverytest As Boolean = False
    Public gl_iInfoTextFieldCount As Integer = 60 'Anzhal Information field in result file
    Public dy_ListAllChannelOut As List(Of String) = New List(Of String)   '= #DEFINE Debug_show_dy_ListAllChannelOut  >> "True"    List all channel out
    Public dy_ListAllChannelIn As List(Of String) = New List(Of String)   '= #DEFINE Debug_show_dy_ListAllChannelIn  >> "True"    List all channel in
    '-------------------------------------------------------------------------------------------

    ''' <summary>
    ''' The recorder family of the data file added last, by its extension (frm_mdic_tusmain's
    ''' AddFileToListbox); the result overview tells DXAdv (1) apart from the others.
    ''' </summary>
    Public Enum eu_RecorderType
        DX
        DXAdv
        DXPro
        MX
        CX
        GX
    End Enum
    Public gl_iRecorderType As Integer = -1

    Public gl_ListCC1Data As New List(Of yadvdata.cls_ListCC1Data)
    Public gl_bChangeSettingsInForm As Boolean = False
    ''' <summary>
    ''' The waiting form is created when the module is first used and is shared by every status
    ''' call.
    ''' </summary>
    Public fMsg As New frm_waiting

    ''' <summary>
    ''' Returns False without showing anything when bOnlyDebug is set and the application is not in
    ''' debug mode. Otherwise it returns True.
    ''' </summary>
    Public Function fkt_lststatus(ByRef sStatus As String, Optional ByRef bOnlyDebug As Boolean = False) As Boolean
        If bOnlyDebug Then
            ' Exit Function leaves the default return value, False.
            If Not AppStatus.Debug Then Exit Function
        End If
        ShowStatus(sStatus)
        Return True
    End Function
    ''' <summary>
    ''' Always returns True. An empty or missing message defaults to "...".
    ''' </summary>
    Public Function ShowStatus(Optional ByVal dy_sMessage As String = "...") As Boolean
        Dim gl_sStatusbarMessage As String

        gl_sStatusbarMessage = dy_sMessage   ' Zeigt nur die aktuelle Tätigkeit an

        fMsg.SetStatus(gl_sStatusbarMessage)
        ' Update repaints the form immediately, so the status shows even while a long job keeps
        ' the UI thread busy.
        fMsg.Update()
        Return True
    End Function
End Module

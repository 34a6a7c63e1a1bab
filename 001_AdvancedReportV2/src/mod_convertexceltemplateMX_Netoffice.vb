' Converts a recorder data file, read through yAdvData, into an Excel workbook template driven
' through NetOffice. Named cells in the template receive file header data, channel definitions,
' time stamps, measured values and, optionally, alarms and events. Module fields act as the
' receiving variables for yAdvData calls that return values by reference, and sub_ClearValues
' resets them at the start of each conversion. fkt_MXconvertXLSTPL_NetOffice runs the full path:
' find template cell names, open the source, write header cells, read channel definitions, locate
' channel cells, bulk-insert measurement arrays, hand alarms and events to
' fkt_MXconvertXLSALML_NetOffice, then close the handle and save.
' fkt_MXconvertXLSTPLALML_NetOffice follows the same opening steps but writes only header and
' alarm/event data, and both entry points return 0 or 1.
Imports System.Text
Imports yadvdata
Module mod_convertexceltemplateMX_Netoffice

#Region "Ports Deklarationen"
   ''' <summary>
   ''' Result code returned by both entry points. sub_ClearValues resets it to 0, and only the CRC
   ''' rejection branch sets it to 1. Error paths return 1 directly and do not use it.
   ''' </summary>
   Private dy_iReturnValue As Integer
#Region "Recorder Variables for TDS"
   'The following are the global variables that'll be used by the GINF functions
   'They are the virtual APIs to the TDSFIFC50 library

   '=====================================================================================
   '          GET_FILE_INFO Variables
   '=====================================================================================
   Private lCRCStatus As Integer
   'The following are GINF variables that are included in GET_FILE_INFO
   ' but are declared separately here, in order to avoid passing them
   ' both by reference and by value in GET_FILE_INFO.This achieves
   ' gain-in-overhead when the function is called by a VB program.

   '----------------------- Basic Recorder \ File Parameters ---------------------------
   Private sFileType As String
   Private sDeviceType As String 'Device On which the File was sampled
   Private sSerialNo As String   'The serial number of the Device

   '-------------------------------- File Status ---------------------------------------
   Private sFileMessage As String
   ''' <summary>
   ''' Filled by cMXGetInfo and written unchanged to the "filestatus" cell by both entry points.
   ''' </summary>
   Private sFileStatus As String

   '---------------------------------- File Size --------------------------------------
   Private lMeasChannelCount As Integer
   Private lMathChannelCount As Integer
   ''' <summary>
   ''' Added to the math and measured counts when sizing the alarm cell-position arrays and when
   ''' bounding the per-channel measurement loop and its status messages.
   ''' </summary>
   Private lExtChannelCount As Integer
   ''' <summary>
   ''' Numeric sample count from cMXGetInfo. It sets the upper bound of every per-sample array, so a
   ''' file with 100 samples gives arrays indexed 0..100.
   ''' </summary>
   Private lValidDataCount As Integer
   ''' <summary>
   ''' Text form of the sample count. The full conversion writes this to "validdatacount", while the
   ''' alarm-only conversion writes the numeric lValidDataCount instead.
   ''' </summary>
   Private sValidDataCount As String

   '-------------------------- Optional Header Information ----------------------------
   'Start Date
   Private sStartDate As String
   'End Date
   Private sEndDate As String

   'Start time
   Private sStartTime As String

   'End time
   Private sEndTime As String

   ''' <summary>
   ''' Time-of-day strings returned by cMXGetInfo. Each is appended after its date, separated by a
   ''' space, to build the "starttime" and "endtime" cell values.
   ''' </summary>
   Private sStartTimeMsec As String
   Private sEndTimeMsec As String
   ' Sample rate
   Private sSampleRate As String
   'Correction time for TIME_CHANGED error
   Private sTimeCorrect As String
   'Date & time when trigger point had been created
   Private sTriggerDateTime As String
   ''' <summary>
   ''' Cleared by sub_ClearValues and not filled by any yAdvData call here, so the trigger cells
   ''' receive the cleared values: an empty string, or 0 for lTriggerNo.
   ''' </summary>
   Private sTriggerDate As String
   Private sTriggerTime As String
   Private lTriggerNo As Integer

   ''' <summary>
   ''' These CSV user fields are only reset and then written to their cells, so the "startedby" and
   ''' "stoppedby" cells end up empty for every file converted here.
   ''' </summary>
   Private lUserInfo As Integer    ' CSV data : User Information
   Private sStartUser As String ' CSV data : Start User
   Private sStopUser As String  ' CSV data : Stop User
   Private sStartedBy As String    ' CSV data : Started By
   Private sStoppedBy As String    ' CSV data : Stopped By

   ''' <summary>
   ''' As with the user fields, the condition strings are only reset, so the "startingcond" and
   ''' "dividingcond" cells receive empty text.
   ''' </summary>
   Private sStartingCond As String  ' CSV data : Starting Condition
   Private sDividingCond As String  ' CSV data : Dividing Condition

   Private lGroupNum As Integer
   ' Max group channel Number
   Private lChInGrpNum As Integer
   'Name of each group
   Private sGroupName As String
   ''' <summary>
   ''' Both counts come from cMXGetInfo and bound the zero-based alarm and mark loops in
   ''' fkt_MXconvertXLSALML_NetOffice. A count of 0 skips that loop entirely.
   ''' </summary>
   Private lAlarmNum As Integer          ' Number of alarm occurrence
   Private lEventNum As Integer          ' Number of event occurrence

   Private lUserFlag As Integer
   'Unit Numbers
   Private lUnitNum As Integer
   '---------------------------------- Alarm & Event Info --------------------------
   Private lAlarmChannelNo As Integer
   ''' <summary>
   ''' cMXGetAlarmInfo overwrites this field and the alarm fields below on every loop pass, so they
   ''' hold only the current alarm.
   ''' </summary>
   Private sAlarmType As String
   Private sAlarmTypeShort As String
   'The ON value of alarm
   Private dAlarmOnValue As Double
   'The OFF value of alarm
   Private dAlarmOffValue As Double
   ''' <summary>
   ''' cMXGetMarkInfo overwrites these mark fields for each event index. Each value is written to
   ''' its event column before the next call replaces it.
   ''' </summary>
   Private lMarkColor As Integer
   Private sMarkDataType As String
   Private iMarkGroup As Short
   Private sMarkMessage As String

   '-------------------------------- Channel Definition --------------------------------
   Private iChannelNo As Short
   ''' <summary>
   ''' cMXGetChDataInfo refills these channel fields for one channel at a time. The converter copies
   ''' them into per-channel arrays before reading the next channel.
   ''' </summary>
   Private sChannelName As String
   Private sChannelTag As String
   Private sChannelUnit As String      ' User unit name as seen at recorder
   Private lChannelType As Integer
   Private lChannelDecPoint As Integer    ' No of display decimal places
   Private lChannelColor As Integer
   Private dChannelMinVal As Double         ' display (zone) min value
   Private dChannelMaxVal As Double         ' display (zone) max value
    '-------------------------------- Channel Definition --------------------------------

    Private dy_ArrayChNo As String()

    Private dy_lWriteDataNegativOffset As Integer

    '==============================================================
    'Variables for the TDSFIFC50.dll
    '==============================================================


    'Variables
    Private lHandle As Integer ' Filehandle

    Private iFileType As Short
    Private iFileStatus As Short
    Private lDst As Integer
    Private lPost As Integer
    ''' <summary>
    ''' Out values of cMXGetInfo. Of the three, only sCreator is written to a cell, "creator".
    ''' </summary>
    Private sStartReason As String
    Private sCreator As String
    Private sStopReason As String

    Private sPost As String
    Private lAlarmPerCh As Integer
    Private lTimeChg As Integer
   'Number of changed time
   'Number of channels defined
   Private lChannelNum As Integer
   'Number of channels displayed in one group
   Private lDispChNumPerGroup As Integer
   'Number of mark information
    Private lMarkNum As Integer
    Private lRefFileNum As Integer

        Private lChannelNo As Integer
        Dim min As Double
        Dim max As Double
        Dim tripAShow As Integer
        Dim minPos As Integer
        Dim maxPos As Integer
        Dim tripBShow As Integer
        Dim tripA As Double
        Dim tripB As Double

    'Scaling
    'Type of mark
    Private iMarkType As Short
    'Length of one mark
    Private sMarkString As String
   Dim sessionNo As Integer   ' dummy only because of consistency
   Dim unitType As Integer    ' 0:GX, 1:MX
        Dim fifoNum As Integer
        Private FIFOType As Integer
    Private FIFOstatus As Integer
    Dim lInterval As Integer
    Dim FIFOstartmsec As Integer
    Dim dataNum As Integer
    Dim recordStep As Integer ' display record-out step, added to dimension; 56, 10/2
        Dim FIFOstartTime As Integer ' FIFO_DATE - recording start time by msec
        Dim FIFOendTime As Integer   ' FIFO_DATE - recording end time by msec
    Dim FIFOendmsec As Integer   ' FIFO_DATE - recording end msec
   Dim FIFOchannelNum As Integer
   Dim lChIndex As Integer    ' channel index 0H-0FFFFH
   Dim lChType As Integer     ' Type classification of channel 0B-0FFH
   Dim sTagNo As String      ' channel Tag     4-8CH
   Dim sTagComment As String ' channel Tag comment  4-8CH
        Dim sUnit As String
        Dim fifoChNo As Integer
    Dim unitNo As Integer
        Dim fifoNo As Integer
    Dim decimalPoint As Integer
   Dim dChannelRangeMin As Double ' minimum value of Range Info

    ''' <summary>
    ''' Returned by cMXGetChDataInfo next to the range values. The origin pair is what fills the
    ''' "Zone min"/"Zone max" arrays, and the range pair is received but not copied anywhere.
    ''' </summary>
    Dim dChannelOriginMin As Double
    Dim dChannelOriginMax As Double
    Dim dChannelRangeMax As Double

    Dim alarmType As Integer
    Dim dOnValue As Double
    Dim dOffValue As Double

   ''' <summary>
   ''' Positions of the date/time and channel data cells as reported by
   ''' fkt_excelChanneldef_NetOffice. Slots 1 to 5 hold measdate, meastime, meastimeeasy,
   ''' meastimemsec and measdatetime, and channel loop position n uses slot n+5. The arrays are
   ''' sized to channel count+5 so the last slot fits.
   ''' </summary>
   Private dy_ArrayChannelRow() As Integer
   Private dy_ArrayChannelCol() As Integer
   Private dy_ArrayChannelSheet() As Integer

   ''' <summary>
   ''' Positions of the "chNal" cells. Channel loop position n uses slot n+4, and the extra four
   ''' slots plus lExtChannelCount keep the upper bound above the largest slot used.
   ''' </summary>
   Private dy_ArrayAlChannelRow() As Integer
   Private dy_ArrayAlChannelCol() As Integer
   Private dy_ArrayAlChannelSheet() As Integer

   ''' <summary>
   ''' Shared by the alarm and event writers in fkt_MXconvertXLSALML_NetOffice. It is resized to 17
   ''' for the alarm columns, then resized to 9 for the event columns, which discards the alarm
   ''' positions.
   ''' </summary>
   Private dy_ArrayAlrmChannelRow() As Integer
   Private dy_ArrayAlrmChannelCol() As Integer
   Private dy_ArrayAlrmChannelSheet() As Integer

   ''' <summary>
   ''' Channel number parsed from the "##0" text in dy_ArrayChNo and used to build cell names such
   ''' as "ch7data" or "ch7name".
   ''' </summary>
   Private dy_iChannelno As System.Int16
#End Region
#End Region

   ''' <summary>
   ''' Resets the file, channel, alarm and mark fields to 0 or empty text, so values from a previous
   ''' file cannot leak into cells. Fields that no yAdvData call fills later, such as trigger, time
   ''' correction and CSV user data, keep these cleared values and are written as empty or zero
   ''' cells.
   ''' </summary>
   Private Sub sub_ClearValues()
      dy_iReturnValue = 0
      lCRCStatus = 0
      sFileType = ""
      sDeviceType = ""   'Device On which the File was sampled
      sSerialNo = ""     'The serial number of the Device
      sFileMessage = ""
      lMeasChannelCount = 0
      lMathChannelCount = 0
      lValidDataCount = 0
      sStartDate = ""
      sEndDate = ""
      sStartTime = ""
      sEndTime = ""
      sStartTimeMsec = ""
      sEndTimeMsec = ""
      sSampleRate = ""
      sTimeCorrect = ""
      sTriggerDateTime = ""   'Date & time when trigger point had been created
      sTriggerDate = ""
      sTriggerTime = ""
      lTriggerNo = 0
      lUserInfo = 0   ' CSV data : User Information
      sStartUser = "" ' CSV data : Start User
      sStopUser = ""  ' CSV data : Stop User
      sStartedBy = ""   ' CSV data : Started By
      sStoppedBy = ""   ' CSV data : Stopped By
      sStartingCond = ""   ' CSV data : Starting Condition
      sDividingCond = ""   ' CSV data : Dividing Condition
      lGroupNum = 0                   ' Max group channel Number
      lChInGrpNum = 0
      sGroupName = "" ' Name of each group
      lAlarmNum = 0                   ' Number of alarm occurrence
      lEventNum = 0
      lAlarmChannelNo = 0   ' "Channel No."
      sAlarmType = ""   ' "Alarm Type"
      sAlarmTypeShort = ""   ' Type of alarm short
      dAlarmOnValue = 0.0# ' The ON value of alarm
      dAlarmOffValue = 0.0#  ' The OFF value of alarm
      lMarkColor = 0   ' Marking color
      sMarkDataType = "" ' "Message Type"
      iMarkGroup = 0   ' Group number when string had been input at message
      sMarkMessage = ""
      iChannelNo = 0  ' Channel number
      sChannelName = "" ' Channel name defined on menu
      sChannelTag = ""
      sChannelUnit = ""  ' User unit name as seen at recorder
      lChannelType = 0
      lChannelDecPoint = 0 ' No of display decimal places
      lChannelColor = 0
      dChannelMinVal = 0.0#  ' display (zone) min value
      dChannelMaxVal = 0.0#  ' display (zone) max value
   End Sub

   ''' <summary>
   ''' Full conversion of one source file into the open workbook. ExcelWSNO is ByRef and is replaced
   ''' by the first worksheet, so the caller sees that sheet afterwards. When bManuel is True, a
   ''' CRC-damaged file is still converted. The function returns 0 on success and 1 for a rejected
   ''' damaged file or any exception; an exception is logged and also sets gl_dontcopySourcefile.
   ''' </summary>
   Public Function fkt_MXconvertXLSTPL_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBKNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, _
                     Optional ByRef bManuel As Boolean = False) As Short

      ' Progress marker set before each step. The Catch block copies it, so the log shows which
      ' step raised the exception.
      Dim dy_lineno As Integer = 10

      Dim dArray() As Double
      Dim dy_iZaehler As Integer
      Dim dy_InsertValue As String

      ' Collects the qualified function name, the failing step marker and the exception text into
      ' one event-log entry.
      Dim sbError As New StringBuilder
      dy_lineno = 20

      sbError.Append("mod_convertexceltemplateMX_Netoffice.fkt_MXconvertXLSTPL_NetOffice").AppendLine()
      ' ####################################  Initialize variables  #################################################################
      dy_lineno = 30
      Try

#Region "Define and clear variables"
         ' ####################################  Clear variables  #################################################################
         dy_lineno = 40
         dy_lineno = 50
         dy_lineno = 60
         dy_lineno = 70
         Call sub_ClearValues()
         dy_lineno = 80
         bSetObject = False
         dy_lineno = 90
         ' Context text kept in shared globals. Note that the alarm routine called later
         ' overwrites dy_strfkt and dy_errorstrfkt with its own text.
         dy_strfkt = "fkt_MXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
         dy_lineno = 100
         dy_errorstrfkt = dy_strfkt
         dy_lineno = 110
         ' Copies the global target format into dy_format as a Short.
         dy_format = CShort(gl_iTargetformat)
         dy_lineno = 120
         dy_lineno = 130
         bSetObject = True

         dy_lineno = 140
         ' Hides Excel and turns off its events, so template event handlers do not run on every
         ' cell written below.
         ExcelAppNO.Visible = False
         dy_lineno = 150
         ExcelAppNO.EnableEvents = False

         dy_lineno = 160
         ' The first worksheet becomes the working sheet for every insert that follows.
         ExcelWSNO = ExcelWBKNO.Worksheets(1)
         dy_lineno = 170
         dy_errorstrfkt = dy_strfkt & " - " & "Datei öffnen abgeschlossen/Starte Konvertierung..."
#End Region

#Region "Find and define cell names in excel"
         dy_lineno = 180

         ' Runs before any cell is written. The later inserts and fkt_CellNameExist checks address
         ' the template by these cell names.
         Call fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO)

         ' ####################################  END find cell names  #################################################################
#End Region


#Region "Get and write General infomation"

         ' ####################################  Insert Header Data  #################################################################
         dy_lineno = 190

         ' AddStatus reports each major phase, so progress is visible while Excel stays hidden.
         Call AddStatus(">>> Add header data...", True)

         dy_lineno = 200
         ' Writes the source file name, not the target, into the "filename" cell.
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)

         dy_lineno = 210
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)

         dy_lineno = 220
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)

         dy_lineno = 230
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)

         dy_lineno = 240
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
         dy_lineno = 250
         ' The "software" cell gets the executable name and version, joined by one space.
         Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

         ' Open File
         dy_lineno = 260

         ' lHandle receives the open handle. Both the normal exit and the Catch path close it only
         ' when it is greater than 0.
         yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)

         dy_lineno = 270
         ' Fills the module fields by reference. lMathChannelCount is not among the arguments, so
         ' it keeps the 0 from sub_ClearValues and the channel loops below run over
         ' lMeasChannelCount entries.
         yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost _
      , sFileMessage, lMeasChannelCount, lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason _
      , sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lUserFlag, lUnitNum _
      , sStartTimeMsec, sEndTimeMsec)


         dy_lineno = 280
         ' A damaged file without bManuel sets the return value to 1 and goes straight to closing
         ' the file and saving the workbook. With bManuel the return value stays 0, and only the
         ' file message below records the CRC error.
         If lCRCStatus > 0 And bManuel = False Then
            ' File is CRC damaged
            dy_lineno = 290
            dy_errorstrfkt = dy_strfkt & " - " & "CRC Error: Check file"
            dy_lineno = 300
            dy_iReturnValue = 1
            dy_lineno = 310
            ' Header cells written before this point (filename, userdef1-4, software) are not
            ' undone, so they stay in the saved workbook.
            GoTo 2080
         End If

         dy_lineno = 320
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)

         dy_lineno = 330
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "serialno", sSerialNo, Nothing)

         dy_lineno = 340
         If lCRCStatus > 0 Then
            ' Example: a library message "OK" is written as "OK <File damaged [CRC Error]>". This
            ' happens only when bManuel let a damaged file through.
            sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
         End If

         dy_lineno = 350
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)
         ' Merge Start/End Date and Time
         dy_lineno = 360
         ' Combines the start date and the msec time string with a space into a single cell value,
         ' for example date D and time T give "D T".
         sStartTime = sStartDate & " " & sStartTimeMsec
         dy_lineno = 370
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "starttime", sStartTime, Nothing)

         dy_lineno = 380
         sEndTime = sEndDate & " " & sEndTimeMsec
         dy_lineno = 390
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "endtime", sEndTime, Nothing)

         ' nur für Nicht-CSV-Files nötig: 20.07.2005
         dy_lineno = 400
         ' sTimeCorrect is only reset by sub_ClearValues and never read from the file here, so
         ' "timechange" is written as an empty string.
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)

         dy_lineno = 410
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "startedby", sStartedBy, Nothing)

         dy_lineno = 420
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)

         dy_lineno = 430
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)

         dy_lineno = 440
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)

         dy_lineno = 450
         ' The counts go to the template as numbers. "mathchannelcount" therefore shows 0, because
         ' cMXGetInfo does not return that count.
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)

         dy_lineno = 460
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)

         dy_lineno = 470
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "validdatacount", sValidDataCount, Nothing)

         dy_lineno = 480
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)

         dy_lineno = 490
         ' Both trigger cells receive the cleared values, because no call in this function fills
         ' sTriggerDateTime or lTriggerNo.
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
         dy_lineno = 500
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)
         dy_lineno = 510
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "groupname", sGroupName, Nothing)


         dy_lineno = 520
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filetype", sFileType, Nothing)

         dy_lineno = 530
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)
         dy_lineno = 540
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "eventcount", lEventNum, Nothing)

         ' nur für Nicht-CSV-Files nötig: 20.07.2005

         dy_lineno = 550
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filestatus", sFileStatus, Nothing)
         dy_lineno = 560
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "post", sPost, Nothing)

         dy_lineno = 570
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "creator", sCreator, Nothing)
         ' ####################################  ENDE Insert Header Data  #################################################################

         dy_lineno = 580
         fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "unitnum", lUnitNum, Nothing)

         dy_lineno = 590
         ' Index 0 of each channel array holds a column label, and indices 1..n hold the channels
         ' in file order. The bound n+1 leaves one unused slot, so 3 channels give indices 0..4.
         ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1) 'Number of Channel
         dy_lineno = 600
         Dim dy_ArrayChName(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 610
         Dim dy_ArrayChUnit(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 620
         Dim dy_ArrayChScaleMin(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 630
         Dim dy_ArrayChScaleMax(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 640
         Dim dy_ArrayChZoneMin(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 650
         Dim dy_ArrayChZoneMax(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 660
         Dim dy_ArrayChColor(lMathChannelCount + lMeasChannelCount + 1) As String
         dy_lineno = 670
         ' Resized only and never filled in this function. The "scaleflag" cells therefore receive
         ' the fresh, default element values.
         ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
         dy_lineno = 680
         Dim dy_iArrayDecimalPoint(lMathChannelCount + lMeasChannelCount + 1) As Integer
         dy_lineno = 690
         Dim dy_iArrayChType(lMathChannelCount + lMeasChannelCount + 1) As Integer
         dy_lineno = 700
         Dim dy_iArrayRecInt(lMathChannelCount + lMeasChannelCount + 1) As Integer


         dy_lineno = 710
         ' Sized to math+measured+ext channels plus 5. Channel loop position n writes slot n+4, so
         ' the largest index used is n+4.
         ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
         dy_lineno = 720
         ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
         dy_lineno = 730
         ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)


         ' ####################################  Channelheadder definieren  #################################################################

         dy_lineno = 740
         dy_datapos = 0
         dy_lineno = 750
         ' Global read and write positions are reset before the channel header block is built.
         dy_readpos = gl_startposchanneldata ' global startposition values header block of channeldata
         dy_lineno = 760
         ' These labels at index 0 are not written as header rows here. The scale loop starts at
         ' index 0, however, and Val("Channel No") yields 0, so the labels land in cells named
         ' "ch0color", "ch0scalemin" and so on.
         dy_ArrayChNo(0) = "Channel No"
         dy_lineno = 770
         dy_ArrayChName(0) = "Name"
         dy_lineno = 780
         dy_ArrayChUnit(0) = "Unit"
         dy_lineno = 790
         dy_ArrayChScaleMin(0) = "Scale min"
         dy_lineno = 800
         dy_ArrayChScaleMax(0) = "Scale max"
         dy_lineno = 810
         dy_ArrayChZoneMin(0) = "Zone min"
         dy_lineno = 820
         dy_ArrayChZoneMax(0) = "Zone max"
         dy_lineno = 830
         dy_ArrayChColor(0) = "Color"
         dy_lineno = 840
         Call AddStatus(">>> Add channel header ...", True)

         dy_lineno = 850
         ' Loop positions are one-based, while the library's channel index is zero-based, hence
         ' dy_iZaehler - 1 in the call below.
         For dy_iZaehler = 1 To lMathChannelCount + lMeasChannelCount
            dy_lineno = 860
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

            dy_lineno = 870
            ' One call returns all definition values for a channel by reference, overwriting the
            ' shared channel fields.
            yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, dy_iZaehler - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)
            dy_lineno = 880
            dy_iArrayDecimalPoint(dy_iZaehler) = lChannelDecPoint
            dy_lineno = 890
            ' Numeric values are stored into String arrays by implicit conversion, so a color 255
            ' becomes "255" and a scale of 12.5 becomes "12.5".
            dy_ArrayChColor(dy_iZaehler) = lChannelColor
            dy_lineno = 900
            dy_ArrayChScaleMin(dy_iZaehler) = dChannelMinVal
            dy_lineno = 910
            dy_ArrayChScaleMax(dy_iZaehler) = dChannelMaxVal

            dy_lineno = 920
            dy_ArrayChZoneMin(dy_iZaehler) = dChannelOriginMin
            dy_lineno = 930
            dy_ArrayChZoneMax(dy_iZaehler) = dChannelOriginMax
            dy_lineno = 940
            ' "##0" gives the plain number without leading zeros: 7 becomes "7" and 123 becomes
            ' "123". Later code parses this text back with Val to build cell names.
            dy_ArrayChNo(dy_iZaehler) = iChannelNo.ToString("##0")
            dy_lineno = 950
            dy_ArrayChUnit(dy_iZaehler) = sChannelUnit
            dy_lineno = 960
            dy_iArrayChType(dy_iZaehler) = lChannelType
            dy_lineno = 970
            ' The channel tag is used when it is non-empty; otherwise the menu name is used. So
            ' tag "T1" wins over name "Pressure".
            dy_ArrayChName(dy_iZaehler) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
            dy_lineno = 980
            ' Debug.Print writes to the debug output only in builds with DEBUG defined.
            Debug.Print(sChannelName)
            dy_lineno = 990
         Next


         ' ####################################  ENDE Channelheader definieren  #################################################################

         dy_lineno = 1000
         dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
         dy_lineno = 1010
         ' Per-sample arrays are sized by the valid sample count; cMXGetMeasDataEx fills them by
         ' reference later.
         ReDim dy_messdatetimearray(lValidDataCount)   ' set array to number of samples
         dy_lineno = 1020
         ReDim dy_messdatearray(lValidDataCount)   ' set array to number of samples
         dy_lineno = 1030
         ReDim dy_messtimearray(lValidDataCount)   ' set array to number of samples
         dy_lineno = 1040
         ReDim dy_messtimearrayeasy(lValidDataCount)   ' set array to number of samples
         dy_lineno = 1050
         ReDim dy_messtimearraymsec(lValidDataCount)   ' set array to number of samples
         dy_lineno = 1060
         ' The first dimension is sized from the sample count and the second from the channel
         ' count plus 2.
         ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) 'define array [channel, sample]
         dy_lineno = 1070
         ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) 'define array [channel, sample]
         dy_lineno = 1080
         ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) 'define array [channel, sample]
         dy_lineno = 1090
         ' The position arrays are sized channel count+5, so the date/time slots 1..5 and the
         ' channel slots n+5 all fit.
         ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + 1 + 4)
         dy_lineno = 1100
         ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + 1 + 4)
         dy_lineno = 1110
         ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + 1 + 4)

         dy_lineno = 1120
         ' Elements 0 and 1 both start as the trigger date and time held in the
         ' dy_TriggerDate/dy_TriggerTime globals, separated by a space.
         dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
         dy_lineno = 1130
         dy_messdatetimearray(1) = dy_messdatetimearray(0)
         dy_lineno = 1140
         dy_messdatearray(1) = dy_TriggerDate
         dy_lineno = 1150
         dy_messtimearray(1) = dy_TriggerTime
         dy_lineno = 1160
         ' A trigger point of 0 is raised to 1, so any later one-based use of it starts at the
         ' first sample.
         If gl_triggerpoint = 0 Then
            gl_triggerpoint = 1
         End If


         dy_lineno = 1170
         Call AddStatus(">>> Add Date/Time data...", True)
         dy_lineno = 1180
         ' fkt_excelChanneldef_NetOffice returns the row, column and sheet of the named cell
         ' through the ByRef slot arguments. These lookups fill slots 1 to 5.
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
         dy_lineno = 1190
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))

         dy_lineno = 1200
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
         dy_lineno = 1210
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
         dy_lineno = 1220
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))
         dy_lineno = 1230
         For dy_iZaehler = 1 To lMathChannelCount + lMeasChannelCount
            dy_lineno = 1240
            ' Val turns the channel text back into a number, for example "7" becomes 7. The result
            ' is stored as Int16.
            dy_iChannelno = Val(dy_ArrayChNo(dy_iZaehler))
            dy_lineno = 1250
            ' Example: the first channel, numbered 7, is looked up as "ch7data" and stored in slot
            ' 6. Slots follow the loop position, while names follow the channel number.
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(CInt(dy_iChannelno)) & "data", dy_ArrayChannelRow(dy_iZaehler + 5), dy_ArrayChannelCol(dy_iZaehler + 5), dy_ArrayChannelSheet(dy_iZaehler + 5))
            ' ColorIndexparameter und Scale
            dy_lineno = 1260
            ' The alarm cell for the same channel, "ch7al" in the example, goes to slot
            ' position+4, which is 5.
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(CInt(dy_iChannelno)) & "al", dy_ArrayAlChannelRow(dy_iZaehler + 4), dy_ArrayAlChannelCol(dy_iZaehler + 4), dy_ArrayAlChannelSheet(dy_iZaehler + 4))
            ' ####################################  End channelset read  #################################################################
            dy_lineno = 1270
         Next

         ' ####################################  ENDE Header read  #################################################################

#End Region

#Region "Get and write channel infomation index"
         dy_lineno = 1280
         dy_lineno = 1290
         dy_InsertValue = Translate("insertvalue", "")
         dy_lineno = 1300
         ' Channel number, name and unit cells are written for each channel, and a name missing
         ' from the template is handled by the insert routine.
         For dy_iZaehler = 1 To lMathChannelCount + lMeasChannelCount
            dy_lineno = 1310
            dy_iChannelno = Val(dy_ArrayChNo(dy_iZaehler))

            dy_lineno = 1320
            ' Str(7) yields " 7" with a leading sign space, and Trim removes it, giving the cell
            ' name "ch7no". The value written there is "CH7".
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(dy_iZaehler), Nothing)  ' Write Channelno
            dy_lineno = 1330
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_ArrayChName(dy_iZaehler), Nothing)  ' Write Channel Name
            dy_lineno = 1340
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_ArrayChUnit(dy_iZaehler), Nothing)   ' Write Channel Unit
            dy_lineno = 1350
         Next
         ' For DataConverter setup write in tabelle  Metatabelle scaling
         dy_lineno = 1360
         ' Scale and color cells are written only when the global scale option is on. This loop
         ' starts at index 0, so the label row also goes out under channel number 0.
         If gl_bScaleInfoInclusive = True Then
            dy_lineno = 1370
            For dy_iZaehler = 0 To lMathChannelCount + lMeasChannelCount
               dy_lineno = 1380
               ' Parses the channel number text to a Short. For index 0 the label text parses to
               ' 0.
               dy_iChannelno = CShort(Val(dy_ArrayChNo(dy_iZaehler)))
               dy_lineno = 1390
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_ArrayChColor(dy_iZaehler), Nothing)  ' Write/Read User Color Index
               dy_lineno = 1400
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(dy_iZaehler), Nothing)  ' Write/Read User scale unit
               dy_lineno = 1410
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayChScaleMin(dy_iZaehler), Nothing)  ' Write Channel scale min
               dy_lineno = 1420
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayChScaleMax(dy_iZaehler), Nothing)  ' Write Channel scale max
               dy_lineno = 1430
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_ArrayChZoneMin(dy_iZaehler), Nothing)  ' Write Channel zone min
               dy_lineno = 1440
               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_ArrayChZoneMax(dy_iZaehler), Nothing)  ' Write Channel zone max
               ' ####################################  End write user setup (datachannel)  #################################################################
               dy_lineno = 1450
            Next
            dy_lineno = 1460
         End If ' end writing user infos

#End Region

#Region "Get and write measuremnt values from source file"
         dy_lineno = 1470
         ' Measurement values are written only when the global measurement option is on. Without
         ' it, the date/time arrays stay as sized above.
         If gl_bMesurementdata = True Then
            '######################################### BEGIN Write/Repad Channelmeasure ########################
            Dim y As Integer
            Dim dy_iSheetCounter As Integer
            Dim sCellName2 As String
            Dim dy_CellNameArrayChannelmin() As String
            Dim dy_CellNameArrayChannelmax() As String
            Dim dy_CellNameArrayTime() As String
            Dim dy_CellValueArrayChannelmin() As Double
            Dim dy_CellValueArrayChannelmax() As Double

            dy_lineno = 1480
            Dim lyList_ValueCount As New List(Of yadvdata.cls_ListMeasurementValues)
            dy_lineno = 1490
            y = 0
            dy_lineno = 1500
            dy_lineno = 1510
            dy_lineno = 1520
            dy_lineno = 1530
            dy_lineno = 1540
            dy_lineno = 1550
            dy_lineno = 1560
            dy_lineno = 1570
            dy_lineno = 1580
            dy_lineno = 1590
            dy_lineno = 1600
            dy_lineno = 1610
            dy_lineno = 1620
            dy_lineno = 1630
            dy_lineno = 1640
            ' Reads all samples into the shared global list, whose items carry a channel index, a
            ' channel number, date/time strings and min/max values. The date/time arrays are
            ' passed by reference, and the demo flag is passed through unchanged.
            gl_ListMeasurementValueFile = yAdvData.cMXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)
            dy_lineno = 1650
            y = 0
            dy_lineno = 1660
            ' Time stamps are taken only from the entries of channel index 0. Each Select keeps
            ' list order, so row k of every time column refers to the same sample.
            lyList_ValueCount = gl_ListMeasurementValueFile.FindAll(Function(u) u.ChannelIndex = y)
            dy_lineno = 1670
            Dim dy_ArrayDateRow() As String = lyList_ValueCount.Select(Function(Item) Item.sDate).ToArray
            dy_lineno = 1680
            Dim dy_ArrayTimeEasyRow() As String = lyList_ValueCount.Select(Function(Item) Item.sTimeEasy).ToArray
            dy_lineno = 1690
            Dim dy_ArrayTimeRow() As String = lyList_ValueCount.Select(Function(Item) Item.sTime).ToArray
            dy_lineno = 1700
            Dim dy_ArrayTimeMsecRow() As String = lyList_ValueCount.Select(Function(Item) Item.sTimeMsec).ToArray
            dy_lineno = 1710
            Dim dy_lCountRows As Long = dy_ArrayDateRow.Length
            dy_lineno = 1720
            dy_lineno = 1730
            Dim dy_ArrayDateTimeRow() As String = lyList_ValueCount.Select(Function(Item) Item.sDateTime).ToArray

            Dim dy_ArrayChannelValueMin() As Double
            Dim dy_ArrayChannelValueMax() As Double
            dy_lineno = 1740
            ' Each time column is written as one array starting at its named cell, rather than
            ' cell by cell.
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measdatetime", dy_ArrayDateTimeRow)
            dy_lineno = 1750
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measdate", dy_ArrayDateRow)
            dy_lineno = 1760
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastimeeasy", dy_ArrayTimeEasyRow)
            dy_lineno = 1770
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastime", dy_ArrayTimeRow)
            dy_lineno = 1780
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "meastimemsec", dy_ArrayTimeMsecRow)
            dy_lineno = 1790
            Call AddStatus(">>> Add total Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "...", True)
            dy_lineno = 1800
            ' Walks zero-based channel indexes across the math, measured and ext counts; the list
            ' filter below uses the same index.
            For dy_iSheetCounter = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
               dy_lineno = 1810
               ' Any failure while posting the status message is caught and ignored, so it cannot
               ' abort the conversion.
               Try
                  dy_lineno = 1820
                  ' A status message is posted at indexes 0, 15, 30 and so on, which limits the
                  ' messages on files with many channels.
                  If dy_iSheetCounter Mod 15 = 0 Then
                     dy_lineno = 1830
                     Call AddStatus(">>> Add Measurment Channel count " & Str(dy_iSheetCounter) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)
                     dy_lineno = 1840
                  End If
                  dy_lineno = 1850
               Catch ex As Exception
                  dy_lineno = 1860
               End Try
               dy_lineno = 1870
               ' The lambda reads y when FindAll runs, so y must hold the current index before the
               ' call.
               y = dy_iSheetCounter
               dy_lineno = 1880
               lyList_ValueCount = gl_ListMeasurementValueFile.FindAll(Function(u) u.ChannelIndex = y)
               dy_lineno = 1890
               dy_ArrayChannelValueMin = lyList_ValueCount.Select(Function(Item) Item.ValueMin).ToArray
               dy_lineno = 1900
               dy_ArrayChannelValueMax = lyList_ValueCount.Select(Function(Item) Item.ValueMax).ToArray

               dy_lineno = 1910
               ' The cell name uses the channel number stored in the first entry, not the loop
               ' index; for example index 0 holding channel 3 gives "ch3data". An index with no
               ' entries makes Item(0) throw, and the outer Catch then ends the conversion with 1.
               sCellName2 = "ch" + CStr(lyList_ValueCount.Item(0).Channel) + "data"
               dy_lineno = 1920
               ' The array is written only if the template defines this name, so templates may
               ' leave out any channel.
               If fkt_CellNameExist(sCellName2) = True Then
                  dy_lineno = 1930
                  dArray = dy_ArrayChannelValueMin
                  dy_lineno = 1940
                  fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, sCellName2, dArray)
                  dy_lineno = 1950
               End If

               dy_lineno = 1960
               ' The "chNmin" cell, when present, receives the same minimum array as "chNdata".
               sCellName2 = "ch" + CStr(lyList_ValueCount.Item(0).Channel) + "min"
               dy_lineno = 1970
               If fkt_CellNameExist(sCellName2) = True Then
                  dy_lineno = 1980
                  dArray = dy_ArrayChannelValueMin
                  dy_lineno = 1990
                  fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, sCellName2, dArray)
                  dy_lineno = 2000
               End If
               dy_lineno = 2010
            Next dy_iSheetCounter
            dy_lineno = 2020
            ' Final status message, reporting the total count as "N of [N]".
            Call AddStatus(">>> Add Measurment Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)
            dy_lineno = 2030
         End If
         '######################################### END Write/Repad Channelmeasure ##########################

#End Region

#Region "Get and write Events and Alarms"
         dy_lineno = 2040
         ' Alarms and events are handled by fkt_MXconvertXLSALML_NetOffice while the file handle
         ' is still open. The routine checks each option itself before writing.
         If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then
            dy_lineno = 2050
            Call fkt_MXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
            dy_lineno = 2060
         End If
#End Region

         dy_lineno = 2070
         ' Activates the first sheet, so the saved workbook opens on it.
         ExcelAppNO.ActiveWorkbook.Sheets(1).Activate()
2080:    dy_lineno = 2080
         ' Normal exit, and also the jump target for a rejected damaged file: the source handle is
         ' closed when one was opened.
         If lHandle > 0 Then
            yAdvData.cDllMXCloseReadFile(lHandle)
         End If

         dy_lineno = 2090
         ' Saves unless the print-only option is set. Save writes the workbook to its current
         ' file, and sTargetFile appears only in the diagnostic text.
         If gl_bOptionOnlyPrintNotSave = False Then
            ExcelWBKNO.Save()
         End If
         dy_lineno = 2100
      Catch ex As Exception
         ' Copies the step marker first, because the cleanup below reassigns dy_lineno.
         Dim dy_iErrorLine As Integer = dy_lineno
         dy_lineno = 2110
         ' The Catch path repeats the cleanup of the normal exit, so the handle is closed and
         ' partly written cells are saved even after a failure.
         If lHandle > 0 Then
            yAdvData.cDllMXCloseReadFile(lHandle)
         End If

         dy_lineno = 2120
         If gl_bOptionOnlyPrintNotSave = False Then
            ExcelWBKNO.Save()
         End If
         dy_lineno = 2130
         sbError.Append("Error line: " & CStr(dy_iErrorLine)).AppendLine()
         dy_lineno = 2140
         sbError.Append(ex.ToString).AppendLine()
         dy_lineno = 2150
         ' Logs the function name, the failing step and the full exception text as an error entry.
         clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
         dy_lineno = 2160
         ' Set on every error exit of both entry points, so callers reading this global can tell
         ' the conversion failed.
         gl_dontcopySourcefile = True
         dy_lineno = 2170
         ' Returns 1 directly, bypassing the assignment from dy_iReturnValue at the end.
         Return 1
      End Try
      dy_lineno = 2190
      ' Reached only without an exception. The result is 0, or 1 when the CRC branch rejected the
      ' file.
      fkt_MXconvertXLSTPL_NetOffice = CShort(dy_iReturnValue)
   End Function

   ''' <summary>
   ''' Header plus alarm/event conversion without measurement values or channel cell mapping. It
   ''' uses On Error GoTo with numeric labels, so Erl in the handler reports the most recent label
   ''' passed. A damaged file without bManuel returns 1 after the common header cells are written
   ''' and saved. Otherwise it calls the alarm routine whatever the option flags say, and that
   ''' routine checks them itself.
   ''' </summary>
   Public Function fkt_MXconvertXLSTPLALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBKNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, _
                        Optional ByRef bManuel As Boolean = False) As Short

      Dim dy_iZaehler As Integer

      ' ####################################  Initialize variables  #################################################################
10:
20:
30:
40:
50:   On Error GoTo L0
#Region "Define and clear variables"
60:   Call sub_ClearValues()
70:   bSetObject = False
80:   dy_strfkt = "fkt_MXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:   dy_errorstrfkt = dy_strfkt
100:  dy_format = CShort(gl_iTargetformat)
110:
120:
130:  bSetObject = True
170:  ExcelAppNO.Visible = False
      ' This statement carries no label of its own, so a failure here is reported by Erl as 170,
      ' the label of the statement before it.
      ExcelAppNO.EnableEvents = False
190:  ExcelWSNO = ExcelWBKNO.Worksheets(1)
200:  dy_errorstrfkt = dy_strfkt & " - " & "Datei öffnen abgeschlossen/Starte Konvertierung..."
#End Region

#Region "Get and write excel infomation"
220:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
230:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
240:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
250:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
260:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
270:  Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

      ' Open File
280:  yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)

290:  yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost _
   , sFileMessage, lMeasChannelCount, lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason _
   , sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lUserFlag, lUnitNum _
   , sStartTimeMsec, sEndTimeMsec)
#End Region

300:  If lCRCStatus > 0 And bManuel = False Then
         ' File is CRC damaged
310:     dy_errorstrfkt = dy_strfkt & " - " & "CRC Error: Check file"
320:     dy_iReturnValue = 1
330:
      Else
#Region "Define and clear array"
350:     ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1) 'Number of Channel
360:     Dim dy_ArrayChName(lMathChannelCount + lMeasChannelCount + 1) As String
370:     Dim dy_ArrayChUnit(lMathChannelCount + lMeasChannelCount + 1) As String
380:     Dim dy_ArrayChScaleMin(lMathChannelCount + lMeasChannelCount + 1) As String
390:     Dim dy_ArrayChScaleMax(lMathChannelCount + lMeasChannelCount + 1) As String
400:     Dim dy_ArrayChZoneMin(lMathChannelCount + lMeasChannelCount + 1) As String
410:     Dim dy_ArrayChZoneMax(lMathChannelCount + lMeasChannelCount + 1) As String
420:     Dim dy_ArrayChColor(lMathChannelCount + lMeasChannelCount + 1) As String
430:     ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
440:     Dim dy_iArrayRecInt(lMathChannelCount + lMeasChannelCount + 1) As Integer
450:     Dim dy_iArrayChType(lMathChannelCount + lMeasChannelCount + 1) As Byte
460:     Dim dy_iArrayDecimalPoint(lMathChannelCount + lMeasChannelCount + 1) As Integer

470:     dy_datapos = 0
480:     dy_readpos = gl_startposchanneldata ' global startposition values header block of channeldata

490:     dy_ArrayChNo(0) = "Channel No"
500:     dy_ArrayChName(0) = "Name"
510:     dy_ArrayChUnit(0) = "Unit"
520:     dy_ArrayChScaleMin(0) = "Scale min"
530:     dy_ArrayChScaleMax(0) = "Scale max"
540:     dy_ArrayChZoneMin(0) = "Zone min"
550:     dy_ArrayChZoneMax(0) = "Zone max"
560:     dy_ArrayChColor(0) = "Color"
#End Region
570:     For dy_iZaehler = 1 To lMathChannelCount + lMeasChannelCount
580:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

590:        yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, dy_iZaehler - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)

600:        dy_ArrayChNo(dy_iZaehler) = iChannelNo.ToString("##0")
610:
         Next

620:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)
630:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "serialno", sSerialNo, Nothing)
640:     If lCRCStatus > 0 Then
            ' This branch runs for a damaged file only when bManuel is True, so the marker is
            ' written then.
            sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
         End If

650:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)
660:     sStartTime = sStartDate & " " & sStartTimeMsec
670:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "starttime", sStartTime, Nothing)
680:     sEndTime = sEndDate & " " & sEndTimeMsec
690:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "endtime", sEndTime, Nothing)
700:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)
710:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "startedby", sStartedBy, Nothing)
720:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)

730:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)
740:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)

750:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)
760:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)
770:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)
780:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)
790:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
800:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)
810:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "groupname", sGroupName, Nothing)
820:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filetype", sFileType, Nothing)

830:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "filestatus", sFileStatus, Nothing)
840:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "post", sPost, Nothing)
850:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "creator", sCreator, Nothing)

860:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "unitnum", lUnitNum, Nothing)

870:     fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)

880:     Call fkt_MXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
      End If

1460: If lHandle > 0 Then
         ' Runs after either branch, closing the handle when one was opened.
         yAdvData.cDllMXCloseReadFile(lHandle)
      End If
      If gl_bOptionOnlyPrintNotSave = False Then
         ' Saves unless the print-only option is set, matching the full conversion.
         ExcelWBKNO.Save()
      End If
1520: Return CShort(dy_iReturnValue)
' Error handler reached from any labeled step after On Error GoTo L0. It logs the error, then
' closes the handle and saves before returning 1.
L0:
      Dim sbErrorAlml As New StringBuilder
      sbErrorAlml.Append("mod_convertexceltemplateMX_Netoffice.fkt_MXconvertXLSTPLALML_NetOffice").AppendLine()
      ' Erl gives the last numeric label executed before the error; for example, a failure inside
      ' the channel loop reports 590 or 600.
      sbErrorAlml.Append("Error line: " & CStr(Erl())).AppendLine()
      ' Err.GetException returns the exception behind the current error, and its full text goes
      ' into the log entry.
      sbErrorAlml.Append(Err.GetException().ToString).AppendLine()
      clsLog.Eventlog(sbErrorAlml, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
      ' Signals the failure to callers through the same global as the full conversion.
      gl_dontcopySourcefile = True
1530: If lHandle > 0 Then
         ' Cleanup inside the handler repeats the normal exit steps, so the handle is closed even
         ' on failure.
         yAdvData.cDllMXCloseReadFile(lHandle)
      End If
      If gl_bOptionOnlyPrintNotSave = False Then
         ExcelWBKNO.Save()
      End If
      ' Always 1 from the error path, whatever dy_iReturnValue holds.
      Return 1
   End Function

   ''' <summary>
   ''' Writes alarm rows and event (mark) rows into the template's named columns, reading each
   ''' record by zero-based index through the open handle. It has no error handler of its own, so an
   ''' exception reaches the caller's Catch or On Error handler, which closes the handle and saves.
   ''' </summary>
   Public Function fkt_MXconvertXLSALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBKNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray As String()) As Boolean
      ' from MX Library analyst the marks (events and alarms) and store the values
      ' into excel object
      ' from here branch into 2 function :
      '1) marks routine to get event in excel
      '2) alarms routine to get numeric alarm values in excel
      ' ------------------------------------------------------------------------------

      Dim dy_ilMarkcounter As Integer

      ' Replaces the caller's context text in the shared globals, so later error text refers to
      ' this routine.
      dy_strfkt = "fkt_MXconvertXLSALML(" & sSourceFile & ")"
      dy_errorstrfkt = dy_strfkt
      ' This dy_lineno is not the caller's local of the same name. Here it starts at 0 and counts
      ' processed event records.
      dy_lineno = 0

      ' Alarm rows are written only when the file reports at least one alarm and the alarm option
      ' is on.
      If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
         ' Slots 1, 3, 4, 15 and 16 hold the column positions for channel number, type, short
         ' type, on value and off value. The other slots stay 0.
         ReDim dy_ArrayAlrmChannelRow(17)
         ReDim dy_ArrayAlrmChannelCol(17)
         ReDim dy_ArrayAlrmChannelSheet(17)
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "alarmonvalue", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "alarmoffvalue", dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dy_ArrayAlrmChannelSheet(16))
         ' Alarm indexes run from 0 to count-1. Each row gets the one-based alarm number, so index
         ' 2 is written with 3 and 0 as the next argument.
         For dy_ilMarkcounter = 0 To lAlarmNum - 1
            yAdvData.cMXGetAlarmInfo(lHandle, sSourceFile, dy_ilMarkcounter, lAlarmChannelNo, sAlarmType, sAlarmTypeShort, dAlarmOnValue, dAlarmOffValue)

            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(1))
            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(3))
            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(4))
            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dAlarmOnValue, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(15))
            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dAlarmOffValue, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(16))

         Next
      End If
      ' The event count cell is written even when the event option is off or the count is 0.
      Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "eventcount", lEventNum, Nothing)
      ' for loop write mark info into excel file
      If lEventNum > 0 And gl_bInsertEvents = True Then
         dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Meldungen)"
         ' Resizing discards the alarm positions, which are no longer needed. Event columns use
         ' slots 5, 7, 8 and 9.
         ReDim dy_ArrayAlrmChannelRow(9)
         ReDim dy_ArrayAlrmChannelCol(9)
         ReDim dy_ArrayAlrmChannelSheet(9)
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "evgroup", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
         fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, "evcolor", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

         For dy_ilMarkcounter = 0 To lEventNum - 1
            ' Counts processed event records, so after the loop it equals lEventNum.
            dy_lineno = dy_lineno + 1
            ' Each call overwrites the shared mark fields with the record at this index before the
            ' four columns are written.
            yAdvData.cMXGetMarkInfo(lHandle, sSourceFile, dy_ilMarkcounter, lMarkColor, sMarkDataType, iMarkGroup, sMarkMessage)

            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sMarkMessage, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(5))

            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sMarkDataType, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(7))

            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), iMarkGroup, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(8))

            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBKNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), lMarkColor, dy_ilMarkcounter + 1, 0, dy_ArrayAlrmChannelSheet(9))
         Next

      End If

      ' Returns True on every path that finishes, since no branch returns False.
      Return True
   End Function

End Module

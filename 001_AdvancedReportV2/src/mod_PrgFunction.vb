' Helper routines that expand $ tokens in file and path names, compare clock-time strings to
' decide whether a value falls inside a start/stop window, test a numeric string for a fractional
' part, and convert text to and from hex digits. fkt_FormatName reads ti_ values held elsewhere in
' the program and logs failures through clsLog. sub_CompStartStopTime builds on fkt_CompTime,
' calling it once with the start time and once with the stop time. Option Compare Text makes =
' comparisons here ignore case, so "pm" matches "PM".
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.Management
Imports System.Reflection
Imports System.ServiceProcess
Imports System.Text


Module mod_PrgFunction

	''' <summary>
	''' Expands the tokens and passes the joined result to clsFU.CleanFilename with "_" and bIsPath.
	''' On any exception it logs the input and the error line, then returns ti_O.
	''' </summary>
	Function fkt_FormatName(ByVal sText As String, Optional bIsPath As Boolean = False) As String

		' ersetzt Variablen in Dateinamen
		Dim sArray() As String
		Dim i As Integer
		Dim sFname As String
		Dim sbLOG As New StringBuilder

		' The log text is collected before the Try so the catch block can report the input that
		' failed.
		sbLOG.Append("mod_PrgFunction.fkt_FormatName").AppendLine()
		sbLOG.Append(sText).AppendLine()
		sbLOG.Append(bIsPath).AppendLine()

10:
		Try
20:

30:

40:

			Dim iMaxUBound As Integer

60:
			' Splitting on "$" puts the literal text before the first token in element 0 and gives
			' each later element one token at its start. Example: "Report_$DD.$MM.pdf" splits into
			' "Report_", "DD." and "MM.pdf", which become "Report_" & ti_DD & "." & ti_MM &
			' ".pdf". A "$" followed by no known token stays in the name as typed.
			sArray = sText.Split("$"c)
			sFname = sArray(0)

70:
			iMaxUBound = UBound(sArray)
			For i = 1 To iMaxUBound
90:
				sArray(i) = "$" & sArray(i)
100:
				sArray(i) = sArray(i).Replace("$O", ti_O)
110:
				sArray(i) = sArray(i).Replace("$B", ti_B)
120:
				sArray(i) = sArray(i).Replace("$C1", ti_C1)
130:
				sArray(i) = sArray(i).Replace("$C2", ti_C2)
140:
				sArray(i) = sArray(i).Replace("$C3", ti_C3)
150:
				sArray(i) = sArray(i).Replace("$C", ti_C)

160:
				' Longer names must be replaced before their prefixes ($C1 before $C, $LLLL before
				' $LLL, $YYYY before $YY, $SS before $S, $36 down to $1). Otherwise "$LLLL" would be consumed
				' by "$L" and "$12" by "$1".
				sArray(i) = sArray(i).Replace("$LLLL", ti_LLLL)
170:
				sArray(i) = sArray(i).Replace("$LLL", ti_LLL)
180:
				sArray(i) = sArray(i).Replace("$LL", ti_LL)
190:
				sArray(i) = sArray(i).Replace("$L", ti_L)
200:
				sArray(i) = sArray(i).Replace("$F", ti_F)
210:
				sArray(i) = sArray(i).Replace("$DD", ti_DD)
220:
				sArray(i) = sArray(i).Replace("$MM", ti_MM)
230:
				sArray(i) = sArray(i).Replace("$YYYY", ti_YYYY)
240:
				sArray(i) = sArray(i).Replace("$YY", ti_YY)
250:
				sArray(i) = sArray(i).Replace("$HH", ti_HH)
260:
				' String.Replace is ordinal and case-sensitive whatever Option Compare says, so
				' "$mm" and "$MM" remain separate tokens.
				sArray(i) = sArray(i).Replace("$mm", ti__mm)
270:
				sArray(i) = sArray(i).Replace("$SS", ti_SS)
280:
				sArray(i) = sArray(i).Replace("$S", ti_S)
640:
				sArray(i) = sArray(i).Replace("$36", ti_36)
630:
				sArray(i) = sArray(i).Replace("$35", ti_35)
620:
				sArray(i) = sArray(i).Replace("$34", ti_34)
610:
				sArray(i) = sArray(i).Replace("$33", ti_33)
600:
				sArray(i) = sArray(i).Replace("$32", ti_32)
590:
				sArray(i) = sArray(i).Replace("$31", ti_31)
580:
				sArray(i) = sArray(i).Replace("$30", ti_30)
570:
				sArray(i) = sArray(i).Replace("$29", ti_29)
560:
				sArray(i) = sArray(i).Replace("$28", ti_28)
550:
				sArray(i) = sArray(i).Replace("$27", ti_27)
540:
				sArray(i) = sArray(i).Replace("$26", ti_26)
530:
				sArray(i) = sArray(i).Replace("$25", ti_25)
520:
				sArray(i) = sArray(i).Replace("$24", ti_24)
510:
				sArray(i) = sArray(i).Replace("$23", ti_23)
500:
				sArray(i) = sArray(i).Replace("$22", ti_22)
490:
				sArray(i) = sArray(i).Replace("$21", ti_21)
480:
				sArray(i) = sArray(i).Replace("$20", ti_20)
470:
				sArray(i) = sArray(i).Replace("$19", ti_19)
460:
				sArray(i) = sArray(i).Replace("$18", ti_18)
450:
				sArray(i) = sArray(i).Replace("$17", ti_17)
440:
				sArray(i) = sArray(i).Replace("$16", ti_16)
430:
				sArray(i) = sArray(i).Replace("$15", ti_15)
420:
				sArray(i) = sArray(i).Replace("$14", ti_14)
410:
				sArray(i) = sArray(i).Replace("$13", ti_13)
400:
				sArray(i) = sArray(i).Replace("$12", ti_12)
390:
				sArray(i) = sArray(i).Replace("$11", ti_11)
380:
				sArray(i) = sArray(i).Replace("$10", ti_10)
370:
				sArray(i) = sArray(i).Replace("$9", ti_9)
360:
				sArray(i) = sArray(i).Replace("$8", ti_8)
350:
				sArray(i) = sArray(i).Replace("$7", ti_7)
340:
				sArray(i) = sArray(i).Replace("$6", ti_6)
330:
				sArray(i) = sArray(i).Replace("$5", ti_5)
320:
				sArray(i) = sArray(i).Replace("$4", ti_4)
310:
				sArray(i) = sArray(i).Replace("$3", ti_3)
300:
				sArray(i) = sArray(i).Replace("$2", ti_2)
290:
				sArray(i) = sArray(i).Replace("$1", ti_1)

641:
				' $U1 to $U4 are not touched by the $1 to $4 replacements above, because the "U"
				' sits between the "$" and the digit.
				sArray(i) = sArray(i).Replace("$U1", ti_U1)
642:
				sArray(i) = sArray(i).Replace("$U2", ti_U2)
643:
				sArray(i) = sArray(i).Replace("$U3", ti_U3)
644:
				sArray(i) = sArray(i).Replace("$U4", ti_U4)
645:
				sArray(i) = sArray(i).Replace("$R", ti_R)

650:
				sFname = sFname & sArray(i)
660:
			Next

680:
			fkt_FormatName = clsFU.CleanFilename(sFname, "_", bIsPath, False)

		Catch ex As Exception
			' Erl reports the last numbered label passed, which is why the body carries labels
			' such as 60: and 680:.
			sbLOG.Append("Error line: " & Err().Erl).AppendLine()
			sbLOG.Append(ex.ToString).AppendLine()
			clsLog.Eventlog(sbLOG, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
			fkt_FormatName = ti_O

		End Try

	End Function

	''' <summary>
	''' Sets bWriteValue True when the actual time is at or after the start and before the stop, or
	''' exactly equal to the stop. Example: actual "10:30", start "10:00", stop "11:00" gives iStart
	''' 1 and iStop 2, so the result is True; an actual time of "11:00" gives iStop 0, also True.
	''' For a window whose stop lies before its start, such as 22:00 to 02:00, only the stop time
	''' itself matches.
	''' </summary>
	Public Sub sub_CompStartStopTime(ByRef sActTime As String, ByRef sStartTime As String, ByRef sStopTime As String, ByRef bWriteValue As Boolean)


		Dim iStart As Short
		Dim iStop As Short

		iStart = CShort(fkt_CompTime(sActTime, sStartTime))
		iStop = CShort(fkt_CompTime(sActTime, sStopTime))

		' A start result of -1 (suffixes that don't pair up) also passes the iStart <> 2 test.
		If (iStart <> 2 And iStop = 2) Or (iStop = 0) Then
			bWriteValue = True
		Else
			bWriteValue = False
		End If


	End Sub

	''' <summary>
	''' Returns -1 only when both strings carry suffixes that differ and are not an AM/PM pair. Val
	''' reads leading digits and gives 0 for text that has none.
	''' </summary>
	Public Function fkt_CompTime(ByRef sTime1 As String, ByRef sTime2 As String)

		' Funktion vergleicht Zeit
		'   1 - sTime1 > sTime2
		'   2 - sTime1 < sTime2
		'   0 - sTime1 = sTime2

		Dim sTT1() As String
		Dim sTT2() As String
		Dim t1 As String
		Dim t2 As String
		Dim sPT1 As String
		Dim sPT2 As String

		sTT1 = Split(sTime1, " ")
		sTT2 = Split(sTime2, " ")

		If UBound(sTT1) > 0 Then
			' klären ob am - pm 
			sPT1 = sTT1(1)
			' A second time without a suffix borrows the first one's, so "10:00 PM" against
			' "11:00" compares both as PM.
			sPT2 = If(UBound(sTT2) > 0, sTT2(1), sTT1(1))

			' Separators are dropped and the digits compared as a number: "9:05" gives 905,
			' "10:30" gives 1030. Both times need the same number of parts, since "9:05" against
			' "9:05:00" compares 905 with 90500. Within one AM/PM suffix hour 12 counts as 0
			' below, so "12:30 PM" (30) ranks before "1:00 PM" (100).
			t1 = Replace(sTT1(0), ":", "")
			t2 = Replace(sTT2(0), ":", "")

			' Dots are dropped as well, so "10.30" and "10:30" both give 1030.
			t1 = Replace(t1, ".", "")
			t2 = Replace(t2, ".", "")

			If (sPT1 = "PM" And sPT2 = "AM") Then
				Return 1
			End If

			If (sPT1 = "AM" And sPT2 = "PM") Then
				Return 2
			End If

			If (sPT1 = sPT2) Then
				' Hour 12 opens its half day. An even digit count means a two-digit hour.
				If (sPT1 = "AM" Or sPT1 = "PM") And Len(t1) Mod 2 = 0 And Left(t1, 2) = "12" Then t1 = Mid(t1, 3)
				If (sPT1 = "AM" Or sPT1 = "PM") And Len(t2) Mod 2 = 0 And Left(t2, 2) = "12" Then t2 = Mid(t2, 3)
				' beide Zeiten werden zu Integer-Werte konvertiert und verglichen
				If (Val(t1) > Val(t2)) Then
					Return 1
				End If

				If (Val(t1) < Val(t2)) Then
					Return 2
				End If

				If (Val(t1) = Val(t2)) Then
					Return 0
				End If
			End If

		Else
			' Direktvergleich
			t1 = Replace(sTime1, ":", "")
			t2 = Replace(sTime2, ":", "")

			t1 = Replace(t1, ".", "")
			t2 = Replace(t2, ".", "")

			' A time without seconds, as the project keeps start and stop ("10:00"), counts from the
			' start of its minute against one with seconds ("10:00:00").
			If UBound(Split(sTime1, ":")) > UBound(Split(sTime2, ":")) Then t2 = t2 & "00"
			If UBound(Split(sTime2, ":")) > UBound(Split(sTime1, ":")) Then t1 = t1 & "00"

			If (Val(t1) > Val(t2)) Then
				Return 1
			End If

			If (Val(t1) < Val(t2)) Then
				Return 2
			End If

			If (Val(t1) = Val(t2)) Then
				Return 0
			End If
		End If

		Return -1

	End Function

	''' <summary>
	''' sValue is ByRef and comes back as cfkt_StrFilter returned it. CDec parses with the current
	''' culture. An empty or unparsable string raises an exception that reaches the caller, because
	''' there is no handler here. Fix truncates toward zero, so "-2.5" leaves -0.5 and returns True,
	''' while "3" leaves 0 and returns False.
	''' </summary>
	Public Function fkt_NachKommaWertvorhanden(ByRef sValue As String) As Boolean

		Dim xvar As Double

		fkt_NachKommaWertvorhanden = False
		sValue = yAdvData.cfkt_StrFilter(sValue, "0123456789-+.,", True)
		xvar = CDbl(CDec(sValue))

		xvar = xvar - Fix(xvar)
		If xvar <> 0 Then
			fkt_NachKommaWertvorhanden = True
		End If

	End Function

	''' <summary>
	''' Hex writes no leading zero, so character codes below 16 give one digit: Chr(9) gives "9".
	''' fkt_HEXtoASCII reads pairs, so it restores the text only when every code is 16 or more; "AB"
	''' gives "4142". Lengths above 32767 overflow the Short counters.
	''' </summary>
	Public Function fkt_ASCIItoHEX(ByRef strText As String) As String

		Dim i As Short
		Dim iLen As Short
		Dim sHEX As String
		Dim sAscii As String

		sHEX = ""

		iLen = CShort(Len(strText))

		For i = 1 To iLen
			sAscii = Hex(Asc(Mid(strText, i, 1)))
			sHEX = sHEX & sAscii
		Next i

		fkt_ASCIItoHEX = sHEX

	End Function

	''' <summary>
	''' Reads two hex digits per character from the left, so "4142" gives "AB". An odd length leaves
	''' the last digit read on its own. A pair that is not hex makes CInt throw to the caller.
	''' </summary>
	Public Function fkt_HEXtoASCII(ByVal strText As String) As String

		Dim i As Short
		Dim iLen As Short
		Dim sText As String
		Dim sAscii As String

		sText = ""

		iLen = CShort(Len(strText))

		For i = 1 To iLen Step 2
			sAscii = Chr(CInt("&H" & Mid(strText, i, 2)))
			sText = sText & sAscii
		Next i

		fkt_HEXtoASCII = sText

	End Function


End Module

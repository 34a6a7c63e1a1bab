Imports AdvancedReportV2

''' <summary>
''' The report's name from the project's target name with its $-placeholders (mod_PrgFunction's
''' fkt_FormatName), filled from the recorder file through fkt_convertmain. The project and its
''' folders are the text conversion tests' (ConversionTests), restored as they restore them.
''' </summary>
Public Class TargetNameTests
    Implements IDisposable

    Private ReadOnly oText As New ConversionTests

    ''' <summary>
    ''' $C1 is the first batch comment, $B the batch name, $YYYY$MM$DD the start date: a longer
    ''' placeholder is not taken for a shorter one ($C, the file name's last character). $2 is the
    ''' second group; a file after it with one group only gets the placeholder's own text.
    ''' </summary>
    <Fact>
    Public Sub TheTargetNameTakesTheFilesBatchCommentBatchNameAndStartDate()
        oText.WriteProject()
        clsFU.INIWrite(gl_sIniFile, oText.sProject, "targetname", "$C1-$B-$YYYY$MM$DD-$2")
        Dim sFile As String = oText.WriteRecorderFile("named.dae")
        File.AppendAllText(sFile, String.Join(vbLf, "[BatchComments]", "No;User;Date;Time;Comment", "1;ann;2024/03/01;10:00:00;Lot7") & vbLf)
        File.WriteAllText(sFile, File.ReadAllText(sFile).Replace("lBatchNo=17", "lBatchNo=17" & vbLf & "sStartTime=2024/03/01 10:00:00").Replace("sBatchName=Charge A", "sBatchName=ChargeA").Replace("Furnace;1,2", "Furnace;1,2" & vbLf & "Lid;1"))
        Assert.True(fkt_ReadConversionElement(oText.sProject))
        Assert.Equal(0, fkt_convertmain(sFile))
        Assert.True(File.Exists(Path.Combine(oText.sOut, "Lot7-ChargeA-20240301-Lid.csv")), String.Join(", ", Directory.GetFiles(oText.sOut)))
        Dim sNext As String = oText.WriteRecorderFile("next.dae")
        File.WriteAllText(sNext, File.ReadAllText(sNext).Replace("sBatchName=Charge A", "sBatchName=ChargeB"))
        Assert.Equal(0, fkt_convertmain(sNext))
        Assert.True(File.Exists(Path.Combine(oText.sOut, "-ChargeB-20240301-2.csv")), String.Join(", ", Directory.GetFiles(oText.sOut)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oText.Dispose()
    End Sub
End Class

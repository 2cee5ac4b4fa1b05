''' <summary>
''' The program started the way its Sub Main starts it, on a thread of its own, in a working folder
''' laid out as start.sh lays out the vessel PC's drives, with the hardware stand-in on COM1.
''' </summary>
Public Class StartTests
    ''' <summary>The first bus readings reach the summary well inside this.</summary>
    Private Const WAIT_S As Integer = 60

    <Fact>
    Public Sub SubMainShowsTheShippedLoopsWithLiveValuesOnTheSummary()
        Dim summary = Assert.Single(TheProgram.Forms(Of Formcolor)())
        Dim rows As Dictionary(Of String, String)
        ' Done when the summary shows the vessel's temperature as the stand-in reports it.
        Dim until = Now.AddSeconds(WAIT_S)
        Do
            Thread.Sleep(500)
            rows = TheProgram.OnUi(Function() ReadRows(summary))
        Loop Until Now > until Or (rows.ContainsKey("Temp") AndAlso rows("Temp") = "22.0")
        TheProgram.NoBox()
        ' Pumps have no row on the summary; the others read as the stand-in's vessel: agitator still,
        ' 22 C, pH 7, DO at air saturation.
        Assert.Equal({"Agit", "Temp", "pH-1", "DO-1"}, rows.Keys)
        Assert.Equal({"0.0", "22.0", "7.0", "100.0"}, rows.Values)
    End Sub

    ''' <summary>Loop name and process value of each filled summary row.</summary>
    Private Shared Function ReadRows(ByVal summary As Formcolor) As Dictionary(Of String, String)
        Dim rows As New Dictionary(Of String, String)
        For i = 1 To 10
            Dim name = summary.Controls.Find("btn" & i, True)(0).Text
            If name <> "" Then rows(name) = summary.Controls.Find("lblPV" & i, True)(0).Text
        Next
        Return rows
    End Function
End Class

Imports GalteZa

Public Class DLLoggerTests

    <Fact>
    Public Sub WriteToLog_AppendsToFileAndRaisesEvent()
        ' A fresh GUID in the name gives each run its own log file, which is deleted at the end.
        Dim logger As New DLLogger("CymeLorTests_" & Guid.NewGuid.ToString("N"))
        Dim seen As New List(Of String)
        AddHandler logger.LogWriteEvent, Sub(msg, sev) seen.Add(sev.ToString & ":" & msg)
        logger.WriteToLog("hello", DLLogger.LogSeverity_Enum.LOG_WARNING, "Src")
        ' Exactly one event must arrive, with the source in brackets ahead of the message.
        Assert.Equal({"WARNING:[Src] hello"}, seen)
        Assert.Contains("[Src] hello", IO.File.ReadAllText(logger.logFilename))
        IO.File.Delete(logger.logFilename)
    End Sub

End Class

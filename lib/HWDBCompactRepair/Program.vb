' The board-file tool that 013 starts from its own folder for File > Repair and File > Compact
' (frmDorrovel.CompactDatabase): HWDBCompactRepair.exe /R|/P /F"<board file>" repairs (/R) or
' compacts (/P) the board file through 024's HWDatabase.
Module Program

    Function Main() As Integer
        Dim sCmd As String = Command()
        Dim iFile As Integer = InStr(sCmd, "/F")
        If iFile = 0 Then
            Console.Error.WriteLine("Usage: HWDBCompactRepair /R|/P /F""<board file>""")
            Return 2
        End If
        ' Started through Shell under Mono, the name comes without its quotes.
        Dim sFile As String = Mid(sCmd, iFile + 2).Trim().Trim(""""c)
        Dim sSwitches As String = Left(sCmd, iFile - 1)
        Dim db As New HWVDBDatabase.HWDatabase
        Dim eResult As HWVDBDatabase.HWDatabase.enumErrorCode = HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess
        If InStr(sSwitches, "/R") > 0 Then eResult = db.RepairDatabase(sFile)
        If eResult = HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess AndAlso InStr(sSwitches, "/P") > 0 Then eResult = db.PackDatabase(sFile)
        If eResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
            Console.Error.WriteLine(db.ErrorMessage(eResult))
            Return 1
        End If
        Return 0
    End Function

End Module

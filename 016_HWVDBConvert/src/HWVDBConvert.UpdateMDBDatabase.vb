Imports System.Data.OleDb
Imports System.IO
Imports System.XML
Imports System.Data.SqlClient
Imports HWVDBDatabase

Partial Public Class HWVDBConvert

    ''' <summary>
    ''' Works in two passes over the table objects that are already open (g_Board, g_Sequence, g_Pin
    ''' and the rest). The first pass only reads each object's DataSet and sets bBackup when a table
    ''' or column is missing, sits at an older position, or still exists from an older layout. The
    ''' second pass runs only when bBackup is set: it closes the file, copies it into an OLD folder,
    ''' rebuilds the table objects and applies the matching ALTER statements. It returns True when
    ''' the file was already current or was upgraded, and False when the signature table is
    ''' incompatible or any step throws.
    ''' </summary>
    Private Function UpdateMDBDatabase(ByVal sFilename As String, ByVal NewBoard As Boolean, ByRef rtfStatus As RichTextBox, ByRef logFile As FileStream, ByVal bLogOnlyErrors As Boolean, ByVal bLogDetail As Boolean) As Boolean
        ' g_ds is reused for each table object's DataSet during the first pass. It is cleared
        ' before anything is changed, so the second pass never reads it.
        Dim g_ds As DataSet
        ' These four flags carry decisions from the ALTER pass to the steps that follow it. The
        ' first three choose which of UpdateSequenceImages, UpdateComponentImages and
        ' UpdateRangeDelays run after the reopen. bUpdateRangesAfter20012 makes the Range table
        ' get CropX through SubPixel added with default values later in the same pass.
        Dim bUpdateSequenceImages As Boolean = False
        Dim bUpdateComponentImages As Boolean = False
        Dim bUpdateRangeDelays As Boolean = False
        Dim bUpdateRangesAfter20012 As Boolean = False
        Dim NewBackupFilename As String
        Dim BackupPath As String
        ' bBackup is the single result of the first pass. Every check can set it but none clears
        ' it, so one outdated item is enough to run the whole upgrade.
        Dim bBackup As Boolean

        ' A single Try covers every step from the first check to the reopen, so an exception at
        ' any point ends the method with False.
        Try
            ' The compatibility test runs only when a signature table object exists. A file whose
            ' Signature table has no Horizontal column also passes it.
            If Not g_Signature Is Nothing Then
                ' Every progress message goes through LogStatus with the caller's status box, log
                ' stream and errors-only switch. Each call in this method passes False as the last
                ' argument.
                LogStatus("Checking MDB database..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                ' Check signature database compatibility 
                ' Algorithms will not convert Progression or earlier signature databases
                If g_Signature.GetDataSet().Tables("Signature").Columns("Horizontal") IsNot Nothing Then
                    ' Horizontal must hold binary data, whose DataType.Name is "Byte[]". Any other
                    ' type, such as a numeric or text column, marks the file as one this method
                    ' will not convert.
                    If g_Signature.GetDataSet().Tables("Signature").Columns("Horizontal").DataType.Name <> "Byte[]" Then
                        LogStatus("Incompatible Signature Database. Board file will not be converted." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                        ' The database is closed before leaving. The result is set to False and
                        ' control jumps straight to Done, so nothing is copied or altered.
                        CloseDatabase(False)
                        UpdateMDBDatabase = False
                        GoTo Done
                    End If
                End If
            End If

            ' Check all tables for old database revision levels (opened as dataset in case table is incomplete)
            g_ds = g_Board.GetDataSet()
            ' When GetDataSet returns Nothing, that table object is skipped here and cannot
            ' trigger the upgrade. Each check in this pass mirrors a block in the upgrade pass
            ' below. A new upgrade block therefore needs a matching check here; otherwise a file
            ' that lacks only that item is reported current and left unchanged.
            If Not g_ds Is Nothing Then
                If g_ds.Tables("Board").Columns("ShowInstructions") Is Nothing Then bBackup = True 'Version 7.7.7000
            End If
            ' Each Sequence check names the first column of a group that the upgrade pass adds
            ' together. The name must stay identical in both places, because the same single
            ' column decides whether the whole group is added.
            g_ds = g_Sequence.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_ds.Tables("Sequence").Columns("AlignZ1HeadX") Is Nothing Then bBackup = True 'Version 0.3.7422
                If g_ds.Tables("Sequence").Columns("EnableTracker") Is Nothing Then bBackup = True 'Version 2.2.7004
                If g_ds.Tables("Sequence").Columns("SequenceType") Is Nothing Then bBackup = True 'Version 7.7.7000
                If g_ds.Tables("Sequence").Columns("TopImage") Is Nothing Then bBackup = True 'Version 2.1.7001
                If g_ds.Tables("Sequence").Columns("TopImageLeftX") Is Nothing Then bBackup = True 'Version 2.1.7007
                If g_ds.Tables("Sequence").Columns("StimulusName1") Is Nothing Then bBackup = True 'Version 7.0.6299
                ' Here the test is reversed. The column being present marks the older layout, in
                ' which external settings were stored on the Sequence rows themselves.
                If g_ds.Tables("Sequence").Columns("External1Setting0") IsNot Nothing Then bBackup = True 'Version 7.7.6308
                If g_ds.Tables("Sequence").Columns("StimulusInstructions1") Is Nothing Then bBackup = True 'Version 7.7.8005
                If g_ds.Tables("Sequence").Columns("TopImageOffsetX") Is Nothing Then bBackup = True 'Version 7.7.8012
                If g_ds.Tables("Sequence").Columns("AlignTopZ1X") Is Nothing Then bBackup = True 'Version 7.7.8012

            End If
            ' A missing SeqExternal table triggers the upgrade even when every Sequence column is
            ' current. Tables returns Nothing when the DataSet holds no table of that name.
            g_ds = g_SeqExternal.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_ds.Tables("SeqExternal") Is Nothing Then bBackup = True 'Version 7.0.6299
            End If
            g_ds = g_Component.GetDataSet()
            If Not g_ds Is Nothing Then
                ' Finding External1Setting0 on Component means its old inline external columns are
                ' still there and must be dropped. Grid and PixelSizeX each key one of the two
                ' Component column groups added below.
                If g_ds.Tables("Component").Columns("External1Setting0") IsNot Nothing Then bBackup = True 'Version 7.7.6308
                If g_ds.Tables("Component").Columns("Grid") Is Nothing Then bBackup = True 'Version 4.3.8401
                If g_ds.Tables("Component").Columns("PixelSizeX") Is Nothing Then bBackup = True 'Version 0.3.7105
            End If
            g_ds = g_CompExternal.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_CompExternal.GetDataSet().Tables("CompExternal") Is Nothing Then bBackup = True 'Version 7.7.6308
            End If
            ' Z1Signal and GetImage each key a Pin group. In the upgrade pass, a missing GetImage
            ' also decides that Range gets its image columns.
            g_ds = g_Pin.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_ds.Tables("Pin").Columns("Z1Signal") Is Nothing Then bBackup = True 'Version 4.2.8995
                If g_ds.Tables("Pin").Columns("GetImage") Is Nothing Then bBackup = True 'Version 4.3.8401
                ' Pause is tested two ways. Missing means it has to be added. Present at index 28
                ' means the file has the layout in which Pause sits at that position, and it has
                ' to be dropped and added again.
                If g_ds.Tables("Pin").Columns("Pause") Is Nothing Then
                    bBackup = True 'Version 0.3.7105
                Else
                    ' HWTEK-298
                    If g_Pin.GetDataSet().Tables("Pin").Columns(28).ColumnName = "Pause" Then
                        bBackup = True
                    End If
                End If
                If g_Pin.GetDataSet().Tables("Pin").Columns("External1Setting0") IsNot Nothing Then bBackup = True 'Version 7.7.6308
            End If
            g_ds = g_PinExternal.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_ds.Tables("PinExternal") Is Nothing Then bBackup = True 'Version 7.7.6308
            End If
            g_ds = g_Range.GetDataSet()
            If Not g_ds Is Nothing Then
                ' ExternalSetting0 stands for the whole set of Range external, drive, tracker and
                ' tester columns that the upgrade pass adds as one block.
                If g_ds.Tables("Range").Columns("ExternalSetting0") Is Nothing Then bBackup = True 'Version 7.7.6308
                ' DelayText counts as outdated in two cases: when it is missing, and when it sits
                ' at ordinal 16 (the seventeenth column). In the second case the upgrade pass
                ' drops it and appends it again after the columns added in between.
                If g_ds.Tables("Range").Columns("DelayText") Is Nothing Then 'Version 2.2.0500
                    bBackup = True
                Else 'the table already contains the column "DelayText" as the last column
                    If g_ds.Tables("Range").Columns("DelayText").Ordinal = 16 Then bBackup = True
                End If
                ' Count must exceed 17 before index 17 is read, because Columns(17) on a shorter
                ' table would throw. A table of exactly 17 columns (indices 0 to 16) is skipped.
                If g_ds.Tables("Range").Columns.Count > 17 Then
                    If g_ds.Tables("Range").Columns(17) IsNot Nothing Then
                        ' HWTEK-298
                        If g_ds.Tables("Range").Columns(17).ColumnName = "CropX" Then
                            bBackup = True
                        End If
                    End If
                End If
            End If
            ' The signature DataSet is fetched again for the revision checks. Reading, Reading2
            ' and WaveformXSize each key one Signature group in the upgrade pass.
            g_ds = g_Signature.GetDataSet()
            If Not g_ds Is Nothing Then
                If g_ds.Tables("Signature").Columns("Reading") Is Nothing Then
                    bBackup = True 'Version 0.3.7105
                End If
                If g_ds.Tables("Signature").Columns("Reading2") Is Nothing Then bBackup = True 'Version 0.3.7721
                If g_ds.Tables("Signature").Columns("WaveformXSize") Is Nothing Then bBackup = True 'Version 7.7.8005
            End If
            g_ds = g_Scan.GetDataSet()
            If Not g_ds Is Nothing Then
                ' Stimulus and Status are independent, so either one missing triggers the upgrade.
                If g_ds.Tables("Scan").Columns("Stimulus") Is Nothing Then bBackup = True 'Version 7.7.6308
                If g_ds.Tables("Scan").Columns("Status") Is Nothing Then bBackup = True 'Version 7.0.6299
            End If
            ' Clearing g_ds drops the local reference to the last DataSet read, before the
            ' database is closed and the table objects are replaced.
            g_ds = Nothing

            ' Backup old file
            If bBackup Then
                ' Only outdated files reach this branch. The status box shows closing, copying and
                ' creating in that order before any ALTER runs.
                LogStatus("Closing MDB database..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                ' BackupPath is the folder of sFilename followed by OLD. For D:\Data\B1.mdb,
                ' LastIndexOf finds the last backslash at index 7, Substring(0, 8) gives D:\Data\,
                ' and BackupPath becomes D:\Data\OLD, a subfolder next to the file.
                BackupPath = sFilename.Substring(0, sFilename.LastIndexOf("\") + 1) + "OLD"

                ' The file is closed before it is copied, so no connection of this program is open
                ' on it during the copy. Every later statement goes through table objects built
                ' after this point.
                CloseDatabase(False)

                LogStatus("Copying MDB database..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)

                ' backup database
                If System.IO.Directory.Exists(BackupPath) = True Then
                Else
                    ' CreateDirectory is reached only through the Else of the empty Exists branch,
                    ' so an existing OLD folder is reused as it is.
                    System.IO.Directory.CreateDirectory(BackupPath)
                End If

                ' Substring starting at the last backslash keeps that backslash, so the name joins
                ' the folder without another separator. For D:\Data\B1.mdb, Substring(7, 7) is
                ' \B1.mdb and the backup becomes D:\Data\OLD\B1.mdb. A name with no backslash
                ' gives index -1, which makes this Substring throw, and the Catch returns False.
                NewBackupFilename = BackupPath + sFilename.Substring(sFilename.LastIndexOf("\"), sFilename.Length - sFilename.LastIndexOf("\"))
                ' The overwrite argument is True, so a backup of the same name from an earlier run
                ' is replaced. If the copy fails, the Catch returns False before any ALTER has
                ' run, and the original file keeps its old layout.
                System.IO.File.Copy(sFilename, NewBackupFilename, True)

                LogStatus("Creating MDB database..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)

                ' Start with a fresh database
                g_Board = New ClsBoard(sFilename)
                ' Each old table object is disposed before its replacement is built. Only the new
                ' objects are used for the statements that follow, and each check below reads its
                ' table through them.
                If Not g_Sequence Is Nothing Then g_Sequence.Dispose()
                g_Sequence = New ClsSequence
                If Not g_SeqExternal Is Nothing Then g_SeqExternal.Dispose()
                g_SeqExternal = New ClsSeqExternal
                If Not g_Component Is Nothing Then g_Component.Dispose()
                g_Component = New ClsComponent
                If Not g_CompExternal Is Nothing Then g_CompExternal.Dispose()
                g_CompExternal = New ClsCompExternal
                If Not g_Pin Is Nothing Then g_Pin.Dispose()
                g_Pin = New ClsPin
                If Not g_PinExternal Is Nothing Then g_PinExternal.Dispose()
                g_PinExternal = New ClsPinExternal
                If Not g_Range Is Nothing Then g_Range.Dispose()
                g_Range = New ClsRange
                If Not g_Scan Is Nothing Then g_Scan.Dispose()
                g_Scan = New ClsScan
                If Not g_Signature Is Nothing Then g_Signature.Dispose()
                g_Signature = New ClsSignature
                ' g_Button is only released at this point. It is built again once the Board table
                ' has its new column.
                If Not g_Button Is Nothing Then g_Button = Nothing

                ' Verify database file properties
                If g_Board.GetDataSet.Tables("Board").Columns("ShowInstructions") Is Nothing Then
                    LogStatus("Updating MDB Board Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    ' ADD leaves existing rows Null in the new column. Each ADD that is followed
                    ' by an UPDATE therefore gives every existing row a defined value; here every
                    ' board starts with ShowInstructions off.
                    g_Sequence.ExecSQLCommand("ALTER TABLE Board ADD ShowInstructions BIT;")
                    g_Sequence.ExecSQLCommand("UPDATE Board SET ShowInstructions = False;")
                End If

                ' ClsButton is constructed only after the Board table has been brought up to date.
                g_Button = New ClsButton

                ' Add columns that may have been added in newer software releases
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("EnableTracker") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableTracker BIT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableExternal1 BIT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableExternal2 BIT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableExternal3 BIT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableExternal4 BIT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD EnableTHP BIT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableTracker = True;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableExternal1 = False;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableExternal2 = False;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableExternal3 = False;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableExternal4 = False;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET EnableTHP = False;")
                End If
                ' Added in HW Version 7.7.7000
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("SequenceType") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD SequenceType CHAR(64);")
                End If
                ' Adds the top and bottom image columns. The OLEOBJECT image columns stay Null
                ' while the back, right and pixel values are set to 0. bUpdateSequenceImages then
                ' requests UpdateSequenceImages after the reopen.
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("TopImage") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImage OLEOBJECT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageBackY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageRightX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImagePixelX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImagePixelY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImage OLEOBJECT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageBackY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageRightX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImagePixelX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImagePixelY FLOAT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageBackY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageRightX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImagePixelX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImagePixelY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageBackY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageRightX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImagePixelX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImagePixelY = 0;")
                    bUpdateSequenceImages = True
                End If
                ' This second image group also sets bUpdateSequenceImages. A file that already has
                ' TopImage but lacks the left and front edges therefore still gets
                ' UpdateSequenceImages after the reopen.
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("TopImageLeftX") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    bUpdateSequenceImages = True
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageLeftX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageFrontY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageLeftX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageFrontY FLOAT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageLeftX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageFrontY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageLeftX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageFrontY = 0;")
                End If
                ' The four alignment head coordinates start at 0 on every existing sequence.
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("AlignZ1HeadX") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignZ1HeadX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignZ1HeadY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignZ2HeadX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignZ2HeadY FLOAT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignZ1HeadX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignZ1HeadY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignZ2HeadX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignZ2HeadY = 0;")
                End If
                ' Eight name and path pairs are added with no UPDATE. Existing sequences hold Null
                ' for every stimulus name and path.
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("StimulusName1") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName1 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath1 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName2 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath2 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName3 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath3 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName4 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath4 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName5 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath5 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName6 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath6 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName7 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath7 NVARCHAR(255);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusName8 NVARCHAR(30);")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusPath8 NVARCHAR(255);")
                End If
                ' Remove unused columns from sequence table
                ' Added in HW Version 7.7.6308
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("External1Setting0") IsNot Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Setting5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Text5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External1Boolean5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Setting5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Text5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External2Boolean5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Setting5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Text5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External3Boolean5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Setting5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Text5;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean1;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean2;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean3;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean4;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence DROP External4Boolean5;")
                End If
                ' added in Version 7.7.8005
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("StimulusInstructions1") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions1 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions2 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions3 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions4 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions5 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions6 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions7 TEXT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD StimulusInstructions8 TEXT;")
                End If
                ' added in HW Version 7.7.8012
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("TopImageOffsetX") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageOffsetX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD TopImageOffsetY FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageOffsetX FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD BottomImageOffsetY FLOAT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageOffsetX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET TopImageOffsetY = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageOffsetX = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET BottomImageOffsetY = 0;")
                End If
                ' added in HW Version 7.7.8012
                If g_Sequence.GetDataSet.Tables("Sequence").Columns("AlignTopZ1X") Is Nothing Then
                    LogStatus("Updating MDB Sequence Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ1X FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ1Y FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ2X FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ2Y FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ1X FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ1Y FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ2X FLOAT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ2Y FLOAT;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignTopZ1X = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignTopZ1Y = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignTopZ2X = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignTopZ2Y = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignBottomZ1X = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignBottomZ1Y = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignBottomZ2X = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Sequence SET AlignBottomZ2Y = 0;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ1Img OLEOBJECT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignTopZ2Img OLEOBJECT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ1Img OLEOBJECT;")
                    g_Sequence.ExecSQLCommand("ALTER TABLE Sequence ADD AlignBottomZ2Img OLEOBJECT;")
                End If

                ' Add sequence external 1 and 2 table
                ' Added in HW Version 7.0.6299
                If g_SeqExternal.GetDataSet.Tables("SeqExternal") Is Nothing Then
                    LogStatus("Updating MDB Sequence External Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    ' The table is created with only its key, then the constraint is added, then
                    ' the 72 columns (four external groups of six settings, six texts and six
                    ' flags). The constraint needs the Sequence table and its SeqId column to
                    ' exist already.
                    g_SeqExternal.ExecSQLCommand("CREATE TABLE SeqExternal(SeqId INTEGER NOT NULL PRIMARY KEY);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD CONSTRAINT SeqExtFK FOREIGN KEY (SeqId) REFERENCES Sequence(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;")
                    ' Setting and text columns are NVARCHAR(64) and the flag columns are BIT. No
                    ' UPDATE follows, because the table was just created and has no rows.
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Setting5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Text5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean0 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean1 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean2 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean3 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean4 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External1Boolean5 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Setting5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Text5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean0 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean1 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean2 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean3 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean4 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External2Boolean5 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Setting5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Text5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean0 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean1 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean2 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean3 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean4 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External3Boolean5 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Setting5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text0 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text1 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text2 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text3 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text4 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Text5 NVARCHAR(64);")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean0 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean1 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean2 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean3 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean4 BIT;")
                    g_SeqExternal.ExecSQLCommand("ALTER TABLE SeqExternal ADD External4Boolean5 BIT;")
                End If

                ' Remove unused columns from sequence components table
                ' Added in HW Version 7.7.6308
                If g_Component.GetDataSet.Tables("Component").Columns("External1Setting0") IsNot Nothing Then
                    LogStatus("Updating MDB Component Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Setting5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Text5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External1Boolean5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Setting5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Text5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External2Boolean5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Setting5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Text5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External3Boolean5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Setting5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Text5;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean0;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean1;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean2;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean3;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean4;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component DROP External4Boolean5;")
                End If

                ' Grid starts off for every existing component.
                If g_Component.GetDataSet.Tables("Component").Columns("Grid") Is Nothing Then
                    LogStatus("Updating MDB Component Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Component.ExecSQLCommand("ALTER TABLE Component ADD Grid BIT;")
                    g_Component.ExecSQLCommand("UPDATE Component SET Grid = False;")
                End If

                ' Pixel size and the back-right corner start at 0. bUpdateComponentImages makes
                ' UpdateComponentImages run after the reopen.
                If g_Component.GetDataSet.Tables("Component").Columns("PixelSizeX") Is Nothing Then
                    LogStatus("Updating MDB Component Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Component.ExecSQLCommand("ALTER TABLE Component ADD PixelSizeX FLOAT;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component ADD PixelSizeY FLOAT;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component ADD BackRightX FLOAT;")
                    g_Component.ExecSQLCommand("ALTER TABLE Component ADD BackRightY FLOAT;")
                    g_Component.ExecSQLCommand("UPDATE Component SET PixelSizeX = 0;")
                    g_Component.ExecSQLCommand("UPDATE Component SET PixelSizeY = 0;")
                    g_Component.ExecSQLCommand("UPDATE Component SET BackRightX = 0;")
                    g_Component.ExecSQLCommand("UPDATE Component SET BackRightY = 0;")
                    bUpdateComponentImages = True
                End If

                ' Add component external table
                ' Added in HW Version 7.7.6308
                If g_CompExternal.GetDataSet.Tables("CompExternal") Is Nothing Then
                    LogStatus("Updating MDB External Component Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    ' Follows the same creation order as SeqExternal: a key-only table, then a
                    ' cascading constraint from CompNetId to Component, then the 72 external
                    ' columns. The new table has no rows, so nothing is defaulted.
                    g_CompExternal.ExecSQLCommand("CREATE TABLE CompExternal(CompNetId INTEGER NOT NULL PRIMARY KEY);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD CONSTRAINT CompExtFK FOREIGN KEY (CompNetId) REFERENCES Component(CompNetId) ON DELETE CASCADE ON UPDATE CASCADE;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Setting5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Text5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean0 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean1 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean2 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean3 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean4 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External1Boolean5 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Setting5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Text5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean0 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean1 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean2 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean3 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean4 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External2Boolean5 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Setting5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Text5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean0 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean1 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean2 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean3 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean4 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External3Boolean5 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Setting5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text0 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text1 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text2 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text3 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text4 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Text5 NVARCHAR(64);")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean0 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean1 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean2 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean3 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean4 BIT;")
                    g_CompExternal.ExecSQLCommand("ALTER TABLE CompExternal ADD External4Boolean5 BIT;")
                End If

                ' Add pin columns
                ' added in HW Version 4.2.8958
                If g_Pin.GetDataSet.Tables("Pin").Columns("Z1Signal") Is Nothing Then
                    LogStatus("Updating MDB Pin Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Sequence.ExecSQLCommand("ALTER TABLE Pin ADD Z1Signal BIT;")
                    g_Sequence.ExecSQLCommand("UPDATE Pin SET Z1Signal = True;")
                End If
                ' added in HW Version 4.3.8401
                ' removed in HW Version 4.3.9131
                ' added again in Version 4.3.9333
                If g_Pin.GetDataSet.Tables("Pin").Columns("GetImage") Is Nothing Then
                    LogStatus("Updating MDB Pin Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin ADD GetImage BIT;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin ADD Z1Image BIT;")
                    g_Pin.ExecSQLCommand("UPDATE Pin SET GetImage = False;")
                    g_Pin.ExecSQLCommand("UPDATE Pin SET Z1Image = True;")
                    ' This flag is shared with the Range CropX test below. Either path leads to
                    ' the same seven Range columns being added with their default values.
                    bUpdateRangesAfter20012 = True
                End If

                ' Added in HW Version 7.7.6308
                ' Remove unused columns from pin table
                If g_Pin.GetDataSet.Tables("Pin").Columns("External1Setting0") IsNot Nothing Then
                    LogStatus("Updating MDB Pin Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Setting5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Text5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External1Boolean5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Setting5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Text5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External2Boolean5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Setting5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Text5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External3Boolean5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Setting5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Text5;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean0;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean1;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean2;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean3;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean4;")
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP External4Boolean5;")
                End If

                '  removed in Version 4.3.9131 and added again in Version 4.3.9333
                If g_Pin.GetDataSet().Tables("Pin").Columns("Pause") Is Nothing Then
                    LogStatus("Updating MDB Pin Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Pin.ExecSQLCommand("ALTER TABLE Pin ADD Pause BIT;")
                    g_Pin.ExecSQLCommand("UPDATE Pin SET Pause = False;")
                Else
                    ' HWTEK-298
                    ' Version 4.3.9110 - HWACCESS 3.2
                    If g_Pin.GetDataSet().Tables("Pin").Columns(28).ColumnName = "Pause" Then
                        LogStatus("Updating MDB Pin Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                        g_Pin.ExecSQLCommand("ALTER TABLE Pin DROP Pause;")
                        g_Pin.ExecSQLCommand("ALTER TABLE Pin ADD Pause BIT;")
                        g_Pin.ExecSQLCommand("UPDATE Pin SET Pause = False;")
                    End If
                End If

                ' Add pin external table
                ' Added in HW Version 7.7.6308
                If g_PinExternal.GetDataSet.Tables("PinExternal") Is Nothing Then
                    LogStatus("Updating MDB Pin External Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    ' PinExternal is built the same way, keyed on PinId with a cascading link to
                    ' Pin, so there is at most one external row per pin.
                    g_PinExternal.ExecSQLCommand("CREATE TABLE PinExternal(PinId INTEGER NOT NULL PRIMARY KEY);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD CONSTRAINT PinExtFK FOREIGN KEY (PinId) REFERENCES Pin(PinId) ON DELETE CASCADE ON UPDATE CASCADE;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Setting5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Text5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean0 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean1 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean2 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean3 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean4 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External1Boolean5 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Setting5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Text5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean0 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean1 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean2 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean3 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean4 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External2Boolean5 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Setting5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Text5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean0 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean1 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean2 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean3 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean4 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External3Boolean5 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Setting5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text0 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text1 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text2 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text3 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text4 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Text5 NVARCHAR(64);")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean0 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean1 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean2 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean3 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean4 BIT;")
                    g_PinExternal.ExecSQLCommand("ALTER TABLE PinExternal ADD External4Boolean5 BIT;")
                End If

                ' This is the same position test as in the first pass; the count guard keeps
                ' Columns(17) in range.
                If g_Range.GetDataSet.Tables("Range").Columns.Count > 17 Then
                    If g_Range.GetDataSet.Tables("Range").Columns(17) IsNot Nothing Then
                        ' HWTEK-298
                        ' Added in Version 4.0.9333 and removed in Version 4.3.9110 HWTEK-298 HWACCESS 3.2
                        If g_Range.GetDataSet.Tables("Range").Columns(17).ColumnName = "CropX" Then
                            LogStatus("Updating MDB Range Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP CropX;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP CropY;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP ROIX;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP ROIY;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP Score;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP MinimumContrast;")
                            g_Range.ExecSQLCommand("ALTER TABLE Range DROP SubPixel;")
                            bUpdateRangesAfter20012 = True
                        End If
                    End If
                End If

                ' Add columns to range table 
                ' added in Version 7.7.6308 and changed for Version 2.01.2 (rename "Tolerance" to 
                ' "ExternalPositiveTolerance" and add new column "ExternalNegativeTolerance"
                If g_Range.GetDataSet.Tables("Range").Columns("ExternalSetting0") Is Nothing Then
                    LogStatus("Updating MDB Range Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalPositiveTolerance NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalNegativeTolerance NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting0 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting1 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting2 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting3 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting4 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalSetting5 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText0 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText1 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText2 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText3 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText4 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalText5 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean0 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean3 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean4 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ExternalBoolean5 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Air1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Air2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z15VDrive1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z15VDrive2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z15VDrive3 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z15VDrive4 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z25VDrive1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z25VDrive2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z25VDrive3 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z25VDrive4 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z124VDrive1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z124VDrive2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z124VDrive3 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z224VDrive1 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z224VDrive2 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Z224VDrive3 BIT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD TrackerConnection1 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD TrackerConnection2 NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Tester NVARCHAR(64);")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Drain BIT;")
                    ' Tester is the only column given a value: every existing range gets the
                    ' string Tracker. The other columns in this block, including the BIT ones,
                    ' stay Null.
                    g_Range.ExecSQLCommand("UPDATE Range SET Tester = 'Tracker';")
                End If

                If g_Range.GetDataSet.Tables("Range").Columns("DelayText") IsNot Nothing Then
                    LogStatus("Updating MDB Range Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    ' DelayText at ordinal 16 is dropped so that it can be appended further down,
                    ' after the columns added in between. At any other ordinal it is left where it
                    ' is.
                    If g_Range.GetDataSet.Tables("Range").Columns("DelayText").Ordinal = 16 Then
                        g_Range.ExecSQLCommand("ALTER TABLE Range DROP DelayText;")
                    End If
                End If

                ' Add new range columns
                ' Added In Version 4.3.9333, removed in Version 4.3.9110 (HWTEK-298, HWACCESS 3.2)
                If bUpdateRangesAfter20012 Then
                    LogStatus("Updating MDB Range Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD CropX FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD CropY FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ROIX FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD ROIY FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD Score FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD MinimumContrast FLOAT;")
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD SubPixel BIT;")
                    g_Range.ExecSQLCommand("UPDATE Range SET CropX = 1024;")
                    g_Range.ExecSQLCommand("UPDATE Range SET CropY = 768;")
                    g_Range.ExecSQLCommand("UPDATE Range SET ROIX = 320;")
                    g_Range.ExecSQLCommand("UPDATE Range SET ROIY = 240;")
                    g_Range.ExecSQLCommand("UPDATE Range SET Score = 800;")
                    g_Range.ExecSQLCommand("UPDATE Range SET MinimumContrast = 0;")
                    g_Range.ExecSQLCommand("UPDATE Range SET SubPixel = False;")
                End If

                ' DelayText is appended after every other Range change and allows Null, which is
                ' what existing rows hold in it. bUpdateRangeDelays makes UpdateRangeDelays run
                ' after the reopen.
                If g_Range.GetDataSet.Tables("Range").Columns("DelayText") Is Nothing Then
                    LogStatus("Updating MDB Range Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Range.ExecSQLCommand("ALTER TABLE Range ADD DelayText NVARCHAR(64) NULL;")
                    bUpdateRangeDelays = True
                End If

                ' Verify old signature database file properties
                ' Added in HW Version 0.3.7105
                If g_Signature.GetDataSet.Tables("Signature").Columns("Reading") Is Nothing Then
                    LogStatus("Updating MDB Signature Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD Reading FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD Waveform OLEOBJECT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD Picture OLEOBJECT;")
                    ' ALTER with a type changes the existing column in place; it does not add a
                    ' new one. The Scan changes below happen only for files whose Signature table
                    ' lacks Reading.
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ALTER Area FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ALTER Deviation FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ALTER PinArea FLOAT;")
                    g_Scan.ExecSQLCommand("ALTER TABLE Scan ALTER Area FLOAT;")
                    g_Scan.ExecSQLCommand("ALTER TABLE Scan ALTER Deviation FLOAT;")
                End If
                ' Added in HW Version 0.3.7721
                If g_Signature.GetDataSet.Tables("Signature").Columns("Reading2") Is Nothing Then
                    LogStatus("Updating MDB Signature Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD Reading2 FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD Reading3 FLOAT;")
                End If
                ' added in HW Version 7.7.8005
                If g_Signature.GetDataSet.Tables("Signature").Columns("WaveformXSize") Is Nothing Then
                    LogStatus("Updating MDB Signature Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformXSize FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformYSize FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformXMin FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformXMax FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformYMin FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformYMax FLOAT;")
                    g_Signature.ExecSQLCommand("ALTER TABLE Signature ADD WaveformOverTime BIT;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformXSize = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformYSize = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformXMin = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformXMax = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformYMin = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformYMax = 0;")
                    g_Sequence.ExecSQLCommand("UPDATE Signature SET WaveformOverTime = True;")
                End If

                ' Add columns to the scan table
                ' added in Version 7.7.6308 (clean cycles) 
                ' and Version 7.0.6299 (status field to check if scan happened)
                If g_Scan.GetDataSet.Tables("Scan").Columns("Stimulus") Is Nothing Then
                    LogStatus("Updating MDB Scan Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Scan.ExecSQLCommand("ALTER TABLE Scan ADD Stimulus NVARCHAR(255);")
                End If

                If g_Scan.GetDataSet.Tables("Scan").Columns("Status") Is Nothing Then
                    LogStatus("Updating MDB Scan Table..." & vbNewLine, rtfStatus, logFile, bLogOnlyErrors, False)
                    g_Scan.ExecSQLCommand("ALTER TABLE Scan ADD Status NVARCHAR(255);")
                End If

            Else
                ' No conversion necessary, close database file
                CloseDatabase(False)
                ' With nothing outdated, the file is closed unchanged and no backup is made. The
                ' table objects are not rebuilt on this path.
                UpdateMDBDatabase = True
                Exit Function
            End If

            ' close db file
            CloseDatabase(False)
            ' After CloseDatabase, g_Board is also closed and disposed explicitly before it is
            ' replaced, so no object built before the ALTER statements stays open.
            If Not g_Board Is Nothing Then
                g_Board.Close()
                g_Board.Dispose()
            End If

            'Open db file (adds any required table object members)
            g_Board = New ClsBoard(sFilename)
            ' The table objects are rebuilt in the same order as before the changes, Board first
            ' with the file name. The image and delay routines below run only after this rebuild,
            ' on objects created against the upgraded file.
            If Not g_Sequence Is Nothing Then g_Sequence.Dispose()
            g_Sequence = New ClsSequence
            If Not g_SeqExternal Is Nothing Then g_SeqExternal.Dispose()
            g_SeqExternal = New ClsSeqExternal
            If Not g_Component Is Nothing Then g_Component.Dispose()
            g_Component = New ClsComponent
            If Not g_CompExternal Is Nothing Then g_CompExternal.Dispose()
            g_CompExternal = New ClsCompExternal
            If Not g_Pin Is Nothing Then g_Pin.Dispose()
            g_Pin = New ClsPin
            If Not g_PinExternal Is Nothing Then g_PinExternal.Dispose()
            g_PinExternal = New ClsPinExternal
            If Not g_Range Is Nothing Then g_Range.Dispose()
            g_Range = New ClsRange
            If Not g_Scan Is Nothing Then g_Scan.Dispose()
            g_Scan = New ClsScan
            If Not g_Signature Is Nothing Then g_Signature.Dispose()
            g_Signature = New ClsSignature
            ' g_Button is released and built again last, after the table objects, in the same
            ' order as in the upgrade pass.
            If Not g_Button Is Nothing Then g_Button = Nothing
            g_Button = New ClsButton

            ' The follow-up steps are chosen by the flags set during the ALTER pass. Each runs at
            ' most once, in the order sequence images, component images, range delays.
            If bBackup Then
                If bUpdateSequenceImages Then UpdateSequenceImages()
                If bUpdateComponentImages Then UpdateComponentImages()
                If bUpdateRangeDelays Then UpdateRangeDelays()
            End If

            ' True here means only that every step completed without an exception. It does not
            ' record which upgrade blocks were applied.
            UpdateMDBDatabase = True
        Catch exc As Exception
            ' Any exception from a check, the copy or an ALTER ends up here. It is shown through
            ' DisplayException and the method returns False. Statements that already ran are not
            ' undone here, so after a failure in the ALTER pass, the copy in the OLD folder holds
            ' the file as it was before this call.
            DisplayException(exc, Nothing, Nothing)
            UpdateMDBDatabase = False
        End Try

' Reached only through the GoTo in the incompatible-signature test, with the result already set to
' False.
Done:
    End Function

End Class

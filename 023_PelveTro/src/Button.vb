''' <summary>
''' The button step: copies the legacy tool buttons of one level from HBUTTON.DBF in the board's
''' definition folder into the Button table. HBUTTON.DBF holds LEVEL ("ROOT" for the board's own
''' buttons), ORDER, ENABLED, CAPTION, TOOLTIP, CMDLINE, FILEPATH and ICONPATH; a board without
''' the file has no buttons.
''' </summary>
Module Button

    ''' <summary>
    ''' Inserts a Button row for each HBUTTON.DBF record of level sLevel. ROOT buttons belong to the
    ''' board: ButtonLevel "Board" with ParentId boardPK.
    ''' </summary>
    Public Sub LoadButtons(ByVal sLevel As String, ByVal sBoardDef As String)
        Dim dbButton As Integer
        Dim sFileName As String = sBoardDef & "\HBUTTON.DBF"
        Try
            If sBoardDef = "" Or DoAbort Then Exit Sub
            If Not System.IO.File.Exists(sFileName) Then Exit Sub
            dbButton = OpenCodebase(sFileName)
            If dbButton = 0 Then Exit Sub

            Dim nLevel As Integer = CodeBase.d4field(dbButton, "LEVEL")
            Dim nOrder As Integer = CodeBase.d4field(dbButton, "ORDER")
            Dim nEnabled As Integer = CodeBase.d4field(dbButton, "ENABLED")
            Dim nCaption As Integer = CodeBase.d4field(dbButton, "CAPTION")
            Dim nTooltip As Integer = CodeBase.d4field(dbButton, "TOOLTIP")
            Dim nCommandLine As Integer = CodeBase.d4field(dbButton, "CMDLINE")
            Dim nFilePath As Integer = CodeBase.d4field(dbButton, "FILEPATH")
            Dim nIconPath As Integer = CodeBase.d4field(dbButton, "ICONPATH")

            rc = CodeBase.d4top(dbButton)
            Do While rc = 0 And Not DoAbort
                If CodeBase.f4str(nLevel).Trim() = sLevel Then
                    InsertRecord("Button", "ButtonLevel, ParentId, OrderNumber, Enabled, Caption, Tooltip, CommandLine, FilePath, StoreFile, IconFilePath, StoreIcon", _
                        New Object() {"Board", boardPK, ConvertToInteger(CodeBase.f4str(nOrder)), CodeBase.f4str(nEnabled) = "T", _
                                      CodeBase.f4str(nCaption).TrimEnd(), CodeBase.f4str(nTooltip).TrimEnd(), CodeBase.f4str(nCommandLine).TrimEnd(), _
                                      CodeBase.f4str(nFilePath).TrimEnd(), False, CodeBase.f4str(nIconPath).TrimEnd(), False})
                End If
                rc = CodeBase.d4skip(dbButton, 1)
            Loop
            CloseCodebase(dbButton)
        Catch ex As Exception
            DisplayMessage(ex.Message, MsgBoxStyle.Information, "Buttons")
            DoAbort = True
            CloseCodebase(dbButton)
        End Try
    End Sub

End Module

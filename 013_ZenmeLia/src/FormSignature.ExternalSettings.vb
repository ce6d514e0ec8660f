Partial Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Class Variables"
    ' Useful constants 

    ' Pens for drawing signatures 

#End Region

#Region "Private Parts - Drawing Image Pictures"

    ''' <summary>
    ''' Paints onto g, which is supplied by the caller, so nothing drawn here lasts past that
    ''' Graphics object. iImage is used for the single centred view, and the three trace images for
    ''' the side-by-side view. The function returns 0 on every path, because an Integer function
    ''' that exits without a value returns its default and errors are only reported.
    ''' </summary>
    Private Function DrawImage(ByVal iImage As Image, ByRef p As PictureBox, ByRef g As Graphics, ByRef drSig As DataRow, _
                               ByVal bSideBySide As Boolean, ByVal iHardwareImage As Image, ByVal iCurrentImage As Image, ByVal iReferenceImage As Image) As Integer
        'This function will draw an image  
        Dim b As SolidBrush = Nothing
        Dim f As Font = Nothing
        Try
            Dim i As Integer
            Dim sText As String
            Dim iWidth As Integer
            Dim iHeight As Integer
            Dim r As Rectangle
            Dim rCenter As Rectangle
            Dim rASide As Rectangle
            Dim rBSide As Rectangle
            Dim rCSide As Rectangle
            Dim iHeading As Integer
            Dim iPad As Integer
            Dim p0 As New PointF(0.0F, 0.0F)
            ' These offsets are half the graticule sizes, with the width negated; for example, a
            ' width of 400 gives -200.
            Dim fVOffset As Integer = ConvertToInteger(-(m_GraticuleWidth / 2))
            Dim fHOffset As Integer = ConvertToInteger(m_GraticuleHeight / 2)
            b = New SolidBrush(Color.Black)


            ' With no target control or surface, the function returns before it changes any
            ' colour.
            If p Is Nothing Then Exit Function
            If g Is Nothing Then Exit Function
            ' A missing main image greys out the box, and this check comes before the side-by-side
            ' images are looked at, so they are not drawn either.
            If iImage Is Nothing Then
                p.BackColor = Color.DarkGray
                Exit Function
            End If

            ' ConvertToInteger turns the stored option value into a packed ARGB integer, which
            ' means its alpha byte decides whether the trace is visible.
            m_PenStoredSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(0)))
            m_PenCurrentSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(1)))
            m_PenHardwareSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(2)))
            m_SigBackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))

            'This is in pixels
            iHeading = ConvertToInteger(p.ClientRectangle.Height / 30)

            ' The font size is one thirtieth of the client height, clamped to 1..100. For example,
            ' a height of 600 gives 20, and a height of 20 gives 0, which is raised to 1 so the
            ' Font constructor gets a positive size.
            If iHeading > 100 Then iHeading = 100
            If iHeading < 1 Then iHeading = 1

            ' The font is created on every call and is used for all labels, so every text offset
            ' below moves with f.Height.
            f = New Font("Arial", iHeading)

            ' The whole source image is always used, and DrawImage scales it into whichever
            ' destination rectangle is chosen.
            r = New Rectangle(0, 0, iImage.Width, iImage.Height)

            iWidth = ConvertToInteger(ConvertToDouble(p.Width) * 0.7)


            ' Ratio makes each frame 0.66 times as tall as it is wide. For a box 1000 wide, iWidth
            ' is 700 and iHeight is 462.
            iHeight = ConvertToInteger(ConvertToDouble(iWidth) * Ratio)

            ' This centres the single-image frame. For a 1000x600 box it starts at (150, 69).
            rCenter = New Rectangle(ConvertToInteger((p.Width - iWidth) / 2), ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)

            p.BackColor = m_SigBackColor


            ' Only tabs 0 and 2 get the per-pin header and footer text drawn after the images.
            If Me.TabControl.SelectedIndex = peTabIndex.TabSignature Or Me.TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then


                Dim sigArray() As StructSig = Nothing

                Select Case Me.TabControl.SelectedIndex
                    Case 0
                        If m_Signatures Is Nothing Then Exit Function
                        i = 0
                        ' Tab 0 counts only the hardware and current traces to decide between one
                        ' full-size frame and two frames in a row.
                        If Not iCurrentImage Is Nothing Then i = i + 1
                        If Not iHardwareImage Is Nothing Then i = i + 1
                        ' With one trace, the frame is the same 70% centred frame used for the
                        ' single view, and rBSide is left unset because no second image needs it.
                        If i = 1 Then
                            iWidth = ConvertToInteger(ConvertToDouble(p.Width) * 0.7)
                            iHeight = ConvertToInteger(ConvertToDouble(iWidth) * Ratio)
                            iPad = ConvertToInteger(ConvertToDouble(p.Width) * 0.01)
                            rASide = New Rectangle(ConvertToInteger((ConvertToDouble(p.Width - iWidth)) / 2), ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                        Else
                            ' With two traces, the width is split as 96% of the box divided by the
                            ' count, and 1% gaps are left. For width 1000: each frame is 480 wide
                            ' and about 317 tall, the padding is 10, A starts at x=10 and B at
                            ' x=500.
                            iWidth = ConvertToInteger(ConvertToDouble(p.Width * 0.96 / ConvertToDouble(i)))
                            iHeight = ConvertToInteger(ConvertToDouble(iWidth) * Ratio)
                            iPad = ConvertToInteger(ConvertToDouble(p.Width) * 0.01)
                            rASide = New Rectangle(iPad, ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                            rBSide = New Rectangle(iPad + iWidth + iPad, ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                        End If

                        sigArray = m_Signatures

                        ' In the side-by-side view, the hardware trace always takes frame A, and
                        ' the current trace moves to B only when hardware is present, so the
                        ' images stay packed from the left.
                        If bSideBySide = True Then
                            If Not iHardwareImage Is Nothing Then
                                g.DrawImage(iHardwareImage, rASide, r, GraphicsUnit.Pixel)
                                sText = "Hardware"
                                p0.X = rASide.Left
                                ' Each label sits just above its frame: one font height plus 2
                                ' pixels above the frame's top edge.
                                p0.Y = rASide.Top - f.Height - 2
                                g.DrawString(sText, f, b, p0)
                            End If

                            ' Leaving the Select here only skips the remaining tab-0 images; the
                            ' header and footer text below are still drawn.
                            If iCurrentImage Is Nothing Then
                                Exit Select    'If no current signature is displayed, exit.
                            Else
                                If Not iHardwareImage Is Nothing Then
                                    sText = "Current"
                                    p0.X = rBSide.Left
                                    p0.Y = rBSide.Top - f.Height - 2
                                    g.DrawString(sText, f, b, p0)
                                    g.DrawImage(iCurrentImage, rBSide, r, GraphicsUnit.Pixel)
                                Else
                                    sText = "Current"
                                    p0.X = rASide.Left
                                    p0.Y = rASide.Top - f.Height - 2
                                    g.DrawString(sText, f, b, p0)
                                    g.DrawImage(iCurrentImage, rASide, r, GraphicsUnit.Pixel)
                                End If
                            End If
                        Else
                            ' In the single view the caller's main image fills the centred frame,
                            ' with no trace label.
                            g.DrawImage(iImage, rCenter, r, GraphicsUnit.Pixel)
                        End If
                    Case 2

                        ' Tab 2 counts all three traces, so up to three frames are laid out.
                        If m_SigsTS Is Nothing Then Exit Function
                        i = 0
                        If Not iCurrentImage Is Nothing Then i = i + 1
                        If Not iHardwareImage Is Nothing Then i = i + 1
                        If Not iReferenceImage Is Nothing Then i = i + 1
                        If i = 1 Then
                            iWidth = ConvertToInteger(ConvertToDouble(p.Width * 0.7))
                            iHeight = ConvertToInteger(ConvertToDouble(iWidth) * Ratio)
                            iPad = ConvertToInteger(ConvertToDouble(p.Width) * 0.01)
                            rASide = New Rectangle(ConvertToInteger((ConvertToDouble(p.Width - iWidth)) / 2), ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                        Else
                            ' With three traces on a 1000-wide box, each frame is 320 wide and
                            ' about 211 tall, and frames A, B and C start at x=10, 340 and 670, so
                            ' C ends at 990.
                            iWidth = ConvertToInteger(ConvertToDouble(p.Width * 0.96 / ConvertToDouble(i)))
                            iHeight = ConvertToInteger(ConvertToDouble(iWidth) * Ratio)
                            iPad = ConvertToInteger(ConvertToDouble(p.Width) * 0.01)
                            rASide = New Rectangle(iPad, ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                            rBSide = New Rectangle(iPad + iWidth + iPad, ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                            rCSide = New Rectangle(iPad + iWidth + iPad + iWidth + iPad, ConvertToInteger((p.Height - iHeight) / 2), iWidth, iHeight)
                        End If

                        sigArray = m_SigsTS
                        ' Frames are filled left to right in the fixed order hardware, current,
                        ' reference, and each trace takes the next free frame.
                        If bSideBySide = True Then
                            If Not iHardwareImage Is Nothing Then
                                sText = "Hardware"
                                p0.X = rASide.Left
                                p0.Y = rASide.Top - f.Height - 2
                                g.DrawString(sText, f, b, p0)
                                g.DrawImage(iHardwareImage, rASide, r, GraphicsUnit.Pixel)
                            End If

                            If Not iCurrentImage Is Nothing Then
                                If Not iHardwareImage Is Nothing Then
                                    sText = "Current"
                                    p0.X = rBSide.Left
                                    p0.Y = rBSide.Top - f.Height - 2
                                    g.DrawString(sText, f, b, p0)
                                    g.DrawImage(iCurrentImage, rBSide, r, GraphicsUnit.Pixel)
                                Else
                                    sText = "Current"
                                    p0.X = rASide.Left
                                    p0.Y = rASide.Top - f.Height - 2
                                    g.DrawString(sText, f, b, p0)
                                    g.DrawImage(iCurrentImage, rASide, r, GraphicsUnit.Pixel)
                                End If
                            End If

                            ' The reference trace goes to frame C only when both other traces are
                            ' shown, to frame B when exactly one is shown, and to frame A when it
                            ' is alone.
                            If Not iReferenceImage Is Nothing Then
                                If Not iCurrentImage Is Nothing Then
                                    If Not iHardwareImage Is Nothing Then
                                        sText = "Reference"
                                        p0.X = rCSide.Left
                                        p0.Y = rCSide.Top - f.Height - 2
                                        g.DrawString(sText, f, b, p0)
                                        g.DrawImage(iReferenceImage, rCSide, r, GraphicsUnit.Pixel)
                                    Else
                                        sText = "Reference"
                                        p0.X = rBSide.Left
                                        p0.Y = rBSide.Top - f.Height - 2
                                        g.DrawString(sText, f, b, p0)
                                        g.DrawImage(iReferenceImage, rBSide, r, GraphicsUnit.Pixel)
                                    End If
                                Else
                                    If Not iHardwareImage Is Nothing Then
                                        sText = "Reference"
                                        p0.X = rBSide.Left
                                        p0.Y = rBSide.Top - f.Height - 2
                                        g.DrawString(sText, f, b, p0)
                                        g.DrawImage(iReferenceImage, rBSide, r, GraphicsUnit.Pixel)
                                    Else
                                        sText = "Reference"
                                        p0.X = rASide.Left
                                        p0.Y = rASide.Top - f.Height - 2
                                        g.DrawString(sText, f, b, p0)
                                        g.DrawImage(iReferenceImage, rASide, r, GraphicsUnit.Pixel)
                                    End If
                                End If
                            End If

                        Else
                            ' As on tab 0, the single view ignores the three trace images and
                            ' centres iImage.
                            g.DrawImage(iImage, rCenter, r, GraphicsUnit.Pixel)
                        End If
                    Case 3
                        'SPC
                    Case 4
                    Case 5
                        'Frequency
                End Select

                ' The header starts at the top-left corner of the box, overlapping the area above
                ' the frames.
                p0.X = ConvertToDouble(0)
                p0.Y = ConvertToDouble(0)

                ' The header colour is always green on tab 0. On tab 2 it is red when PinArea is
                ' above zero, green otherwise, and magenta when the row has no PinArea column.
                If Me.TabControl.SelectedIndex = peTabIndex.TabSignature Then
                    b.Color = Color.Green
                Else
                    If drSig.Table.Columns.Contains("PinArea") Then
                        ' PinArea goes through a Double before the Integer conversion. For
                        ' example, 0.4 converts to an integer and is compared with 0, so its
                        ' colour depends on how ConvertToInteger rounds.
                        If ConvertToInteger(ConvertToDouble(drSig("PinArea"))) > 0 Then
                            b.Color = Color.Red
                        Else
                            b.Color = Color.Green
                        End If
                    Else        'SPC
                        b.Color = Color.Magenta
                    End If
                End If

                sText = ""

                ' Each header part is added only when its column exists. A row without Name but
                ' with NetName yields just "  Net: …", and a row with neither draws an empty
                ' string.
                If drSig.Table.Columns.Contains("Name") Then  'SPC
                    sText = "Pin: " & RTrim(ConvertToString(drSig("Name")))
                End If

                If drSig.Table.Columns.Contains("NetName") Then
                    ' An empty net name is left out, so the header does not end in a bare "Net:"
                    ' label.
                    If ConvertToString(drSig("NetName")) <> "" Then
                        sText = sText & "  Net: " & RTrim(ConvertToString(drSig("NetName")))
                    End If
                End If


                g.DrawString(sText, f, b, p0)

                ' The footer colour follows the Passed column on tab 2 (green true, red false,
                ' magenta if the column is missing) and is always green on tab 0.
                If Me.TabControl.SelectedIndex = peTabIndex.TabSignature Then
                    b.Color = Color.Green
                Else
                    If drSig.Table.Columns.Contains("Passed") Then
                        If ConvertToBoolean(drSig("Passed")) = True Then
                            b.Color = Color.Green
                        Else
                            b.Color = Color.Red
                        End If
                    Else        'SPC
                        b.Color = Color.Magenta
                    End If
                End If

                sText = ""

                ' Range and score are shown only when both columns exist, for example "R:3 97.5".
                ' Otherwise an empty string is drawn.
                If drSig.Table.Columns.Contains("RangeNumber") And drSig.Table.Columns.Contains("Score") Then
                    sText = "R:" & ConvertToString(drSig("RangeNumber")) & " " & ConvertToString(drSig("Score"))
                End If

                p0.X = 0
                ' This places the footer one font height plus 2 pixels above the bottom edge of
                ' the box.
                p0.Y = p.Height - f.Height - 2

                g.DrawString(sText, f, b, p0)

                If Me.TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                    sText = ""

                    ' The column names include a table prefix, so these values appear only when
                    ' the row comes from a joined or aliased result that keeps "Signatures." in
                    ' its column names.
                    If drSig.Table.Columns.Contains("Signatures.Deviation") And drSig.Table.Columns.Contains("Signatures.Area") Then
                        sText = "Dev: " & ConvertToString(drSig("Signatures.Deviation")) & " Area: " & ConvertToString(drSig("Signatures.Area"))
                    End If

                    ' The deviation and area text starts at 40% of the box width (400 on a
                    ' 1000-wide box) on the footer line, and it uses the colour chosen from
                    ' Passed.
                    p0.X = ConvertToInteger(p.Width / 2.5)
                    p0.Y = p.Height - f.Height - 2

                    g.DrawString(sText, f, b, p0)
                End If

            Else
                ' Tabs 1 and 5 draw the main image centred with no labels. They reach this branch
                ' only because the outer test excluded tabs 0 and 2.
                If Me.TabControl.SelectedIndex = peTabIndex.TabPreview Then
                    g.DrawImage(iImage, rCenter, r, GraphicsUnit.Pixel)
                ElseIf Me.TabControl.SelectedIndex = peTabIndex.TabScanning Then
                    g.DrawImage(iImage, rCenter, r, GraphicsUnit.Pixel)
                End If
            End If


        Catch ex As Exception
            ' Any error is reported and then swallowed, so the caller gets 0 and the surface may
            ' be partly drawn.
            DisplayException(ex)
        Finally
            If Not f Is Nothing Then f.Dispose()
            If Not b Is Nothing Then b.Dispose()
        End Try

    End Function

#End Region

#Region "Private Parts - Unit External Configuration Accept"

    ''' <summary>
    ''' Copies six settings, six texts and six flags from the pin row into the external unit for one
    ''' system. Nothing is sent when g_External is Nothing, the row is Nothing or the system number
    ''' is not positive. A row missing any of the named columns throws, and the error is reported by
    ''' the Catch.
    ''' </summary>
    Private Function ExternalSetPinSettings(ByVal drPinExt As DataRow, ByVal iSystemNumber As Integer) As Integer
        'This function will accept the current pin settings.
        Try

            ' Each VB array declared with bound 5 holds six entries, indexes 0..5, matching the
            ' columns Setting0..Setting5, Text0..Text5 and Boolean0..Boolean5.
            Dim sSettings(5) As String
            Dim sText(5) As String
            Dim bBoolean(5) As Boolean

            If Not g_External Is Nothing Then
                If drPinExt Is Nothing Then Exit Function
                ' System numbers start at 1; zero or a negative value skips the call silently.
                If iSystemNumber > 0 Then
                    If Not g_External Is Nothing Then
                        sSettings(0) = ConvertToString(drPinExt("Setting0"))
                        sSettings(1) = ConvertToString(drPinExt("Setting1"))
                        sSettings(2) = ConvertToString(drPinExt("Setting2"))
                        sSettings(3) = ConvertToString(drPinExt("Setting3"))
                        sSettings(4) = ConvertToString(drPinExt("Setting4"))
                        sSettings(5) = ConvertToString(drPinExt("Setting5"))
                        sText(0) = ConvertToString(drPinExt("Text0"))
                        sText(1) = ConvertToString(drPinExt("Text1"))
                        sText(2) = ConvertToString(drPinExt("Text2"))
                        sText(3) = ConvertToString(drPinExt("Text3"))
                        sText(4) = ConvertToString(drPinExt("Text4"))
                        sText(5) = ConvertToString(drPinExt("Text5"))
                        ' The flags go through ConvertToBoolean, so however it maps a stored value
                        ' such as an empty or DBNull cell is what the unit receives.
                        bBoolean(0) = ConvertToBoolean(drPinExt("Boolean0"))
                        bBoolean(1) = ConvertToBoolean(drPinExt("Boolean1"))
                        bBoolean(2) = ConvertToBoolean(drPinExt("Boolean2"))
                        bBoolean(3) = ConvertToBoolean(drPinExt("Boolean3"))
                        bBoolean(4) = ConvertToBoolean(drPinExt("Boolean4"))
                        bBoolean(5) = ConvertToBoolean(drPinExt("Boolean5"))

                        ' Any nonzero result from the unit counts as failure. The user sees a
                        ' critical message, but the function still returns 0.
                        If g_External.SetPinConfiguration(iSystemNumber, sSettings, sText, bBoolean) <> 0 Then
                            DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                        End If
                    Else    'SPC
                    End If
                Else    'SPC
                End If
            Else    'SPC
            End If

            ' Callers cannot tell from the return value whether the settings were sent, skipped or
            ' rejected.
            Return 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the pin version but passes the component row to SetComponentConfiguration. The
    ''' same null, system-number and column rules apply, and it returns 0 on every path.
    ''' </summary>
    Private Function ExternalSetComponentSettings(ByVal drCompExt As DataRow, ByVal iSystemNumber As Integer) As Integer
        'This function will accept the current component settings.
        Try
            Dim sSettings(5) As String
            Dim sText(5) As String
            Dim bBoolean(5) As Boolean

            ' The checks run in a fixed order: external unit, then row, then system number. A
            ' missing unit means the row is never read.
            If Not g_External Is Nothing Then
                If drCompExt Is Nothing Then Exit Function
                If iSystemNumber > 0 Then
                    If Not g_External Is Nothing Then
                        sSettings(0) = ConvertToString(drCompExt("Setting0"))
                        sSettings(1) = ConvertToString(drCompExt("Setting1"))
                        sSettings(2) = ConvertToString(drCompExt("Setting2"))
                        sSettings(3) = ConvertToString(drCompExt("Setting3"))
                        sSettings(4) = ConvertToString(drCompExt("Setting4"))
                        sSettings(5) = ConvertToString(drCompExt("Setting5"))
                        sText(0) = ConvertToString(drCompExt("Text0"))
                        sText(1) = ConvertToString(drCompExt("Text1"))
                        sText(2) = ConvertToString(drCompExt("Text2"))
                        sText(3) = ConvertToString(drCompExt("Text3"))
                        sText(4) = ConvertToString(drCompExt("Text4"))
                        sText(5) = ConvertToString(drCompExt("Text5"))
                        bBoolean(0) = ConvertToBoolean(drCompExt("Boolean0"))
                        bBoolean(1) = ConvertToBoolean(drCompExt("Boolean1"))
                        bBoolean(2) = ConvertToBoolean(drCompExt("Boolean2"))
                        bBoolean(3) = ConvertToBoolean(drCompExt("Boolean3"))
                        bBoolean(4) = ConvertToBoolean(drCompExt("Boolean4"))
                        bBoolean(5) = ConvertToBoolean(drCompExt("Boolean5"))

                        ' A failure here shows the same dialog text as the pin and sequence
                        ' versions, so the message alone does not say which kind of configuration
                        ' was rejected.
                        If g_External.SetComponentConfiguration(iSystemNumber, sSettings, sText, bBoolean) <> 0 Then
                            DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                        End If
                    Else    'SPC
                    End If
                Else    'SPC
                End If
            Else    'SPC
            End If

            ' The function returns 0 whether or not the unit accepted the component settings.
            Return 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sends the sequence row's eighteen values to SetSequenceConfiguration using the same column
    ''' layout, preconditions and error reporting as the pin and component versions.
    ''' </summary>
    Private Function ExternalSetSequenceSettings(ByVal drSeqExt As DataRow, ByVal iSystemNumber As Integer) As Integer
        'This function will accept the current sequence settings.
        Try
            Dim sSettings(5) As String
            Dim sText(5) As String
            Dim bBoolean(5) As Boolean

            If Not g_External Is Nothing Then
                If drSeqExt Is Nothing Then Exit Function
                If iSystemNumber > 0 Then
                    If Not g_External Is Nothing Then
                        sSettings(0) = ConvertToString(drSeqExt("Setting0"))
                        sSettings(1) = ConvertToString(drSeqExt("Setting1"))
                        sSettings(2) = ConvertToString(drSeqExt("Setting2"))
                        sSettings(3) = ConvertToString(drSeqExt("Setting3"))
                        sSettings(4) = ConvertToString(drSeqExt("Setting4"))
                        sSettings(5) = ConvertToString(drSeqExt("Setting5"))
                        sText(0) = ConvertToString(drSeqExt("Text0"))
                        sText(1) = ConvertToString(drSeqExt("Text1"))
                        sText(2) = ConvertToString(drSeqExt("Text2"))
                        sText(3) = ConvertToString(drSeqExt("Text3"))
                        sText(4) = ConvertToString(drSeqExt("Text4"))
                        sText(5) = ConvertToString(drSeqExt("Text5"))
                        bBoolean(0) = ConvertToBoolean(drSeqExt("Boolean0"))
                        bBoolean(1) = ConvertToBoolean(drSeqExt("Boolean1"))
                        bBoolean(2) = ConvertToBoolean(drSeqExt("Boolean2"))
                        bBoolean(3) = ConvertToBoolean(drSeqExt("Boolean3"))
                        bBoolean(4) = ConvertToBoolean(drSeqExt("Boolean4"))
                        bBoolean(5) = ConvertToBoolean(drSeqExt("Boolean5"))

                        ' The system number is passed through unchanged and the three arrays keep
                        ' their 0..5 order, so column SettingN reaches the unit as setting N.
                        If g_External.SetSequenceConfiguration(iSystemNumber, sSettings, sText, bBoolean) <> 0 Then
                            DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                        End If
                    Else    'SPC
                    End If
                Else    'SPC
                End If
            Else    'SPC
            End If

            ' On every path, including after a reported exception, the caller gets 0.
            Return 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

#End Region


End Class

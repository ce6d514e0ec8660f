Partial Class FormComponent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every input from two tab-separated default strings. Fields 0 to 10 hold package and
    ''' check settings, and fields 13 to 84 hold the four E groups. Positions, grid and sequence id
    ''' are set to fixed starting values and are not read from the defaults. The component string
    ''' must split into at least 85 fields, because indices up to 84 are read without a length check
    ''' and a shorter array throws IndexOutOfRangeException.
    ''' </summary>
    Private Sub SetComponentDefaults()
        Dim mainDefaults As String
        Dim extendedDefaults As String
        Dim itemDefaults() As String
        Dim itemDefaultsExtended() As String
        mainDefaults = g_Defaults.GetComponentDefaults()
        extendedDefaults = g_Defaults.GetGeneralDefaults()
        ' Split keeps empty fields, so two adjacent tabs still produce an index. A blank default
        ' therefore lands in its own control and does not shift the later fields.
        itemDefaults = Split(mainDefaults, vbTab)
        itemDefaultsExtended = Split(extendedDefaults, vbTab)
        ' Field 0 holds a number rather than the package text; it is converted to an integer and
        ' passed to Package, and the result becomes the combo text.
        cboPackage.Text = Package(ConvertToInteger(itemDefaults(0)))
        cboNumberOfPins.Text = itemDefaults(1)
        cboConnectionType.Text = itemDefaults(2)
        ' Field 3 is used as a list position rather than display text. A value below -1 or at
        ' least the item count makes the SelectedIndex setter throw ArgumentOutOfRangeException.
        cboOpenRecheckDepth.SelectedIndex = ConvertToInteger(itemDefaults(3))
        cboOpenCheckType.Text = itemDefaults(4)
        cboShortCheckType.Text = itemDefaults(5)
        chkRangThenPin.Checked = ConvertToBoolean(itemDefaults(6))
        chkPause.Checked = ConvertToBoolean(itemDefaults(7))
        ' The length check guards index 23 in the general defaults, which may be shorter. With
        ' fewer than 24 fields, or any value other than the exact string "True", the RTF goes to
        ' the RichTextBox.
        If itemDefaultsExtended.Length >= 24 AndAlso itemDefaultsExtended(23) = "True" Then
            ' Use RTF Editor instead of RichTextBox
            Me.recInstructions.Document.RtfText = itemDefaults(8)
        Else
            ' Use Old RichTextBox
            Me.rtbInstructions.Rtf = itemDefaults(8)
        End If

        ' Fields 11 and 12 are skipped here; the E groups start at 13.
        cboCorrectionSteps.Text = itemDefaults(9)
        txtPinSpacing.Text = itemDefaults(10)
        ' A new component starts checked for testing, with every coordinate and image or pixel
        ' offset at zero and the grid off, regardless of the stored defaults.
        chkTest.CheckState = CheckState.Checked
        txtX.Text = "0"
        txtY.Text = "0"
        txtZ.Text = "0"
        txtImageX.Text = "0"
        txtImageY.Text = "0"
        txtPixelX.Text = "0"
        txtPixelY.Text = "0"
        txtSeqId.Text = g_Sequence.GetId()
        chkGrid.Checked = False
        ' Each E group takes 18 fields starting at 13 + 18 × (group − 1): six settings, then six
        ' texts, then six booleans. For example, E3 starts at 49, so txtE3Text2 reads 49 + 6 + 2 =
        ' 57.
        cboE1Setting0.Text = itemDefaults(13)
        cboE1Setting1.Text = itemDefaults(14)
        cboE1Setting2.Text = itemDefaults(15)
        cboE1Setting3.Text = itemDefaults(16)
        cboE1Setting4.Text = itemDefaults(17)
        cboE1Setting5.Text = itemDefaults(18)
        txtE1Text0.Text = itemDefaults(19)
        txtE1Text1.Text = itemDefaults(20)
        txtE1Text2.Text = itemDefaults(21)
        txtE1Text3.Text = itemDefaults(22)
        txtE1Text4.Text = itemDefaults(23)
        txtE1Text5.Text = itemDefaults(24)
        chkE1Boolean0.Checked = ConvertToBoolean(itemDefaults(25))
        chkE1Boolean1.Checked = ConvertToBoolean(itemDefaults(26))
        chkE1Boolean2.Checked = ConvertToBoolean(itemDefaults(27))
        chkE1Boolean3.Checked = ConvertToBoolean(itemDefaults(28))
        chkE1Boolean4.Checked = ConvertToBoolean(itemDefaults(29))
        chkE1Boolean5.Checked = ConvertToBoolean(itemDefaults(30))
        cboE2Setting0.Text = itemDefaults(31)
        cboE2Setting1.Text = itemDefaults(32)
        cboE2Setting2.Text = itemDefaults(33)
        cboE2Setting3.Text = itemDefaults(34)
        cboE2Setting4.Text = itemDefaults(35)
        cboE2Setting5.Text = itemDefaults(36)
        txtE2Text0.Text = itemDefaults(37)
        txtE2Text1.Text = itemDefaults(38)
        txtE2Text2.Text = itemDefaults(39)
        txtE2Text3.Text = itemDefaults(40)
        txtE2Text4.Text = itemDefaults(41)
        txtE2Text5.Text = itemDefaults(42)
        chkE2Boolean0.Checked = ConvertToBoolean(itemDefaults(43))
        chkE2Boolean1.Checked = ConvertToBoolean(itemDefaults(44))
        chkE2Boolean2.Checked = ConvertToBoolean(itemDefaults(45))
        chkE2Boolean3.Checked = ConvertToBoolean(itemDefaults(46))
        chkE2Boolean4.Checked = ConvertToBoolean(itemDefaults(47))
        chkE2Boolean5.Checked = ConvertToBoolean(itemDefaults(48))
        cboE3Setting0.Text = itemDefaults(49)
        cboE3Setting1.Text = itemDefaults(50)
        cboE3Setting2.Text = itemDefaults(51)
        cboE3Setting3.Text = itemDefaults(52)
        cboE3Setting4.Text = itemDefaults(53)
        cboE3Setting5.Text = itemDefaults(54)
        txtE3Text0.Text = itemDefaults(55)
        txtE3Text1.Text = itemDefaults(56)
        txtE3Text2.Text = itemDefaults(57)
        txtE3Text3.Text = itemDefaults(58)
        txtE3Text4.Text = itemDefaults(59)
        txtE3Text5.Text = itemDefaults(60)
        chkE3Boolean0.Checked = ConvertToBoolean(itemDefaults(61))
        chkE3Boolean1.Checked = ConvertToBoolean(itemDefaults(62))
        chkE3Boolean2.Checked = ConvertToBoolean(itemDefaults(63))
        chkE3Boolean3.Checked = ConvertToBoolean(itemDefaults(64))
        chkE3Boolean4.Checked = ConvertToBoolean(itemDefaults(65))
        chkE3Boolean5.Checked = ConvertToBoolean(itemDefaults(66))
        cboE4Setting0.Text = itemDefaults(67)
        cboE4Setting1.Text = itemDefaults(68)
        cboE4Setting2.Text = itemDefaults(69)
        cboE4Setting3.Text = itemDefaults(70)
        cboE4Setting4.Text = itemDefaults(71)
        cboE4Setting5.Text = itemDefaults(72)
        txtE4Text0.Text = itemDefaults(73)
        txtE4Text1.Text = itemDefaults(74)
        txtE4Text2.Text = itemDefaults(75)
        txtE4Text3.Text = itemDefaults(76)
        txtE4Text4.Text = itemDefaults(77)
        txtE4Text5.Text = itemDefaults(78)
        chkE4Boolean0.Checked = ConvertToBoolean(itemDefaults(79))
        chkE4Boolean1.Checked = ConvertToBoolean(itemDefaults(80))
        chkE4Boolean2.Checked = ConvertToBoolean(itemDefaults(81))
        chkE4Boolean3.Checked = ConvertToBoolean(itemDefaults(82))
        chkE4Boolean4.Checked = ConvertToBoolean(itemDefaults(83))
        chkE4Boolean5.Checked = ConvertToBoolean(itemDefaults(84))

    End Sub
    ''' <summary>
    ''' A ConvertEventHandler that turns a byte value into a Bitmap. The bytes are copied into a
    ''' memory stream and decoded there. Replacing e.Value hands the bound control an image in place
    ''' of the raw data.
    ''' </summary>
    Private Sub ConvertPicture(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)
        Dim bits As Byte() = ConvertToByteArray(e.Value)
        Dim ms As New IO.MemoryStream
        ms.Write(bits, 0, bits.Length)
        ms.Position = 0
        Dim returnBitmap As Bitmap
        Using streamBitmap As New Bitmap(ms)
            returnBitmap = New Bitmap(streamBitmap)
        End Using
        ms.Close()
        ms.Dispose()
        e.Value = returnBitmap
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    End Sub

    ''' <summary>
    ''' Checks run in this order: the order number, then three forbidden characters in the name,
    ''' then the save. Any failure shows a message and returns, leaving the dialog open with its
    ''' contents intact.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim id As Long

        ' IsOrderNumber shows its own message and moves focus to the order number box, so this
        ' line only needs to stop.
        If Not IsOrderNumber() Then
            Return
        End If

        ' Names containing a single quote, backquote or double quote are rejected, each with its
        ' own message. For example, "R1'A" fails here. An empty name passes these checks.
        If txtName.Text.Contains("'") Then
            DisplayMessage("Invalid Component Name, Do not use '", MsgBoxStyle.OkOnly, "Component", True)

            Return
        End If
        If txtName.Text.Contains("`") Then
            DisplayMessage("Invalid Component Name, Do not use `", MsgBoxStyle.OkOnly, "Component", True)
            Return
        End If

        If txtName.Text.Contains("""") Then
            DisplayMessage("Invalid Component Name, Do not use """, MsgBoxStyle.OkOnly, "Component", True)
            Return
        End If

        ' The wait cursor stays on while AddComponent runs and is restored below on both the
        ' success and the failure path.
        Me.Cursor = Cursors.WaitCursor
        ' A positive id is the only sign of success. Zero or a negative id skips the event and
        ' keeps the form open, so the user can correct the input and press OK again.
        id = AddComponent()
        If id > 0 Then
            ' The second argument is True for a new component (m_forEdit False), and False for an
            ' edit unless m_UpdatePkgNumPins is set. For example, with m_forEdit True and
            ' m_UpdatePkgNumPins False, (False Or False) And True gives False.
            RaiseEvent ComponentDataChanged(id, (Not m_forEdit Or m_UpdatePkgNumPins) And id > 0)
            ' The flag is cleared before closing, so a later save from the same instance reports
            ' False again unless the flag is set anew.
            m_UpdatePkgNumPins = False
            Me.Close()
        End If
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Accepts text that is non-empty, at most 10 characters long, and accepted by IsNumeric. For
    ''' example, "12345678901" has 11 characters and is rejected, while "42" passes. On failure it
    ''' shows a message and focuses the box before returning False.
    ''' </summary>
    Private Function IsOrderNumber() As Boolean

        ' Or does not short-circuit, so all three tests run every time. An empty string is still
        ' caught by the first test, and IsNumeric on an empty string returns False anyway.
        If txtOrderNumber.Text = "" Or txtOrderNumber.Text.Length > 10 Or Not IsNumeric(txtOrderNumber.Text) Then
            DisplayMessage("Invalid order number.", MsgBoxStyle.OkOnly, Nothing, True)
            txtOrderNumber.Focus()
            Return False
        Else
            Return True
        End If

    End Function

End Class

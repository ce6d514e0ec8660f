Option Strict On
Option Explicit On

Partial Public Class FormTree
	Inherits System.Windows.Forms.Form
	'In order to make it easier to manage the columns in the data grid,
	'use public variable which indicates the column number in the grid

	'------------------------------------------------------------

	'-----------------------------------------------------------------------------------
	Private Sub InitComponentGrid()
		' Any exception raised while the style is built goes to DisplayException. Columns added
		' before the failure stay in m_tsComponent, and index fields not yet reached keep the
		' values they held from an earlier call.
		Try

			'Initialize all the column numbers to the columns
			Dim ColIdx As Short = 0
			' The method can be called more than once. An earlier style has its column styles
			' cleared and is disposed before a new one replaces it, so columns from a previous
			' call never pile up in the new style.
			If m_tsComponent IsNot Nothing Then
				RemoveEditBoxes(m_tsComponent)
				m_tsComponent.GridColumnStyles.Clear()
				m_tsComponent.Dispose()
			End If
			m_tsComponent = New DataGridTableStyle
			' A DataGridTableStyle applies only to the list whose name matches MappingName, so the
			' bound table must be called "Components" for these columns to replace the grid's
			' default ones.
			m_tsComponent.MappingName = "Components"
			' With sorting off, clicking a column header never reorders the rows; they keep the
			' order of the data source.
			m_tsComponent.AllowSorting = False

			'----------------------------------------------------------------
			If (g_SoftwareType = SoftwareType.GoldDisk) Or (g_SoftwareType = SoftwareType.GoldDiskUser) Then
				' The GoldDisk and GoldDiskUser editions get a reduced set of nine columns, at
				' indices 0 to 8, and then leave the method. Each column is built in the same
				' steps as its match in the full set below: create it, bind the field, set header,
				' width and null text, hook painting, then add it to the style.
				Dim gdCompname As New MyTextBoxColumn()
				gdCompname.MappingName = "Name"
				' Trailing spaces in the header text widen the measured header, so Name gets more
				' room than the bare word would need. The Type and Side headers below are padded
				' the same way.
				gdCompname.HeaderText = "Name          "
				' GetColumnWidth receives the grid, the header text and an extra width. Text and
				' bool columns pass 0 as the extra width.
				gdCompname.Width = GetColumnWidth(Me.dgComponent, gdCompname.HeaderText, 0)
				' NullText is what the grid draws for a DBNull cell. Text columns here use
				' vbNullChar, while combo and bool columns, and Correction Steps, use a single
				' space.
				gdCompname.NullText = vbNullChar
				' Every column sends its OnCellPaint event to the same DefineBrushes handler. Cell
				' colouring is therefore decided in one place for the whole grid, whatever the
				' column type.
				AddHandler gdCompname.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdCompname)
				gdCompname.Dispose()
				' ColIdx always equals the number of columns added so far. Storing it before the
				' increment records the position of the column just added, so Name lands at 0 and
				' Order Number at 1.
				m_ComponentNameColIdx = ColIdx
				ColIdx += CShort(1)

				Dim gdOrdernumber As New MyTextBoxColumn()
				gdOrdernumber.MappingName = "OrderNumber"
				gdOrdernumber.HeaderText = "Order Number"
				gdOrdernumber.Width = GetColumnWidth(Me.dgComponent, gdOrdernumber.HeaderText, 0)
				gdOrdernumber.NullText = vbNullChar
				AddHandler gdOrdernumber.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdOrdernumber)
				gdOrdernumber.Dispose()
				m_CompOrderNumberColIdx = ColIdx
				ColIdx += CShort(1)

				Dim gdPackage As New MyTextBoxColumn()
				gdPackage.MappingName = "Package"
				gdPackage.HeaderText = "Package"
				gdPackage.NullText = vbNullChar
				gdPackage.Width = GetColumnWidth(Me.dgComponent, gdPackage.HeaderText, 0)
				' Package, Number Of Pins, Component ID and Sequence ID are read-only in this set,
				' so the user can edit only Name, Order Number, Connection Type, Pause and Ranges
				' Then Pin.
				gdPackage.ReadOnly = True
				AddHandler gdPackage.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdPackage)
				gdPackage.Dispose()
				ColIdx += CShort(1)

				Dim gdNumberofpins As New MyTextBoxColumn()
				gdNumberofpins.MappingName = "NumberOfPins"
				gdNumberofpins.HeaderText = "Number Of Pins"
				gdNumberofpins.Width = GetColumnWidth(Me.dgComponent, gdNumberofpins.HeaderText, 0)
				gdNumberofpins.NullText = vbNullChar
				gdNumberofpins.ReadOnly = True
				AddHandler gdNumberofpins.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdNumberofpins)
				ColIdx += CShort(1)
				gdNumberofpins.Dispose()

				Dim gdConnType As New MyComboBoxColumn
				gdConnType.MappingName = "ConnectionType"
				gdConnType.HeaderText = "Connection Type"
				gdConnType.NullText = " "
				' Combo columns pass the width of their own combo box as the extra width, so the
				' column fits the drop-down as well as the header.
				gdConnType.Width = GetColumnWidth(Me.dgComponent, gdConnType.HeaderText, gdConnType.ColumnComboBox.Width)
				AddHandler gdConnType.OnCellPaint, AddressOf DefineBrushes
				' The drop-down choices come from ConnectionType. The full set below binds its
				' Connection Type column to the same source.
				gdConnType.ColumnComboBox.DataSource = ConnectionType
				m_tsComponent.GridColumnStyles.Add(gdConnType)
				gdConnType.Dispose()
				ColIdx += CShort(1)

				Dim gdPause As New MyBoolColumn()
				gdPause.MappingName = "Pause"
				gdPause.HeaderText = "Pause"
				gdPause.Width = GetColumnWidth(Me.dgComponent, gdPause.HeaderText, 0)
				gdPause.AllowNull = False
				gdPause.NullText = " "
				AddHandler gdPause.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdPause)
				gdPause.Dispose()
				ColIdx += CShort(1)

				Dim gdRangesthenpin As New MyBoolColumn()
				gdRangesthenpin.MappingName = "RangesThenPins"
				gdRangesthenpin.HeaderText = "Ranges Then Pin"
				gdRangesthenpin.Width = GetColumnWidth(Me.dgComponent, gdRangesthenpin.HeaderText, 0)
				gdRangesthenpin.AllowNull = False
				gdRangesthenpin.NullText = " "
				AddHandler gdRangesthenpin.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdRangesthenpin)
				gdRangesthenpin.Dispose()
				ColIdx += CShort(1)

				Dim gdCompID As New MyTextBoxColumn()
				gdCompID.MappingName = "CompNetId"
				gdCompID.HeaderText = "Component ID"
				gdCompID.Width = GetColumnWidth(Me.dgComponent, gdCompID.HeaderText, 0)
				gdCompID.NullText = vbNullChar
				gdCompID.ReadOnly = True
				AddHandler gdCompID.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdCompID)
				gdCompID.Dispose()
				' Component ID sits at index 7 in this set, after Name, Order Number, Package,
				' Number Of Pins, Connection Type, Pause and Ranges Then Pin. In the full set it
				' is at 25, so any code that reads this column must use m_CompIdColIdx rather than
				' a fixed number.
				m_CompIdColIdx = ColIdx
				ColIdx += CShort(1)

				Dim gdSeqId As New MyTextBoxColumn()
				gdSeqId.MappingName = "SeqId"
				gdSeqId.HeaderText = "Sequence ID"
				gdSeqId.NullText = vbNullChar
				gdSeqId.Width = GetColumnWidth(Me.dgComponent, gdSeqId.HeaderText, 0)
				gdSeqId.ReadOnly = True
				AddHandler gdSeqId.OnCellPaint, AddressOf DefineBrushes
				m_tsComponent.GridColumnStyles.Add(gdSeqId)
				' Sequence ID is the last column of the reduced set, so the row height is applied
				' here.
				m_tsComponent.PreferredRowHeight = m_RowHeight
				gdSeqId.Dispose()
				ColIdx += CShort(1)


				' Leaving here skips the whole full set. ColIdx ends at 9, and the three index
				' fields keep their reduced-set positions: 0, 1 and 7.
				Exit Sub
			End If
			'----------------------------------------------------------------

			Dim compname As New MyTextBoxColumn()
			' The full set, used by every other edition, starts with the same four columns in the
			' same order as the reduced set. Name and Order Number therefore get indices 0 and 1
			' here as well.
			compname.MappingName = "Name"
			compname.HeaderText = "Name          "
			compname.Width = GetColumnWidth(Me.dgComponent, compname.HeaderText, 0)
			compname.NullText = vbNullChar
			AddHandler compname.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(compname)
			compname.Dispose()
			m_ComponentNameColIdx = ColIdx
			ColIdx += CShort(1)

			Dim ordernumber As New MyTextBoxColumn()
			ordernumber.MappingName = "OrderNumber"
			ordernumber.HeaderText = "Order Number"
			ordernumber.Width = GetColumnWidth(Me.dgComponent, ordernumber.HeaderText, 0)
			ordernumber.NullText = vbNullChar
			AddHandler ordernumber.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(ordernumber)
			ordernumber.Dispose()
			m_CompOrderNumberColIdx = ColIdx
			ColIdx += CShort(1)

			Dim package As New MyTextBoxColumn()
			package.MappingName = "Package"
			package.HeaderText = "Package"
			package.NullText = vbNullChar
			package.Width = GetColumnWidth(Me.dgComponent, package.HeaderText, 0)
			package.ReadOnly = True
			AddHandler package.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(package)
			package.Dispose()
			ColIdx += CShort(1)

			Dim numberofpins As New MyTextBoxColumn()
			numberofpins.MappingName = "NumberOfPins"
			numberofpins.HeaderText = "Number Of Pins"
			numberofpins.Width = GetColumnWidth(Me.dgComponent, numberofpins.HeaderText, 0)
			numberofpins.NullText = vbNullChar
			numberofpins.ReadOnly = True
			AddHandler numberofpins.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(numberofpins)
			ColIdx += CShort(1)
			numberofpins.Dispose()

			' Test is the first column that the reduced set lacks. From here on, a field's
			' position differs between the two editions; for example, Connection Type is at 4 in
			' the reduced set and 11 here.
			Dim test As New MyBoolColumn()
			test.MappingName = "Test"
			test.HeaderText = "Test"
			test.Width = GetColumnWidth(Me.dgComponent, test.HeaderText, 0)
			test.AllowNull = False
			test.NullText = " "
			AddHandler test.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(test)
			test.Dispose()
			ColIdx += CShort(1)

			Dim type As New MyTextBoxColumn()
			type.MappingName = "Type"
			type.HeaderText = "Type    "
			type.Width = GetColumnWidth(Me.dgComponent, type.HeaderText, 0)
			type.NullText = vbNullChar
			AddHandler type.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(type)
			type.Dispose()
			ColIdx += CShort(1)

			Dim replace As New MyTextBoxColumn()
			replace.MappingName = "Replacement"
			replace.HeaderText = "Replacement"
			replace.Width = GetColumnWidth(Me.dgComponent, replace.HeaderText, 0)
			replace.NullText = vbNullChar
			AddHandler replace.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(replace)
			replace.Dispose()
			ColIdx += CShort(1)

			Dim supp As New MyTextBoxColumn()
			supp.MappingName = "Supplier"
			supp.HeaderText = "Supplier"
			supp.Width = GetColumnWidth(Me.dgComponent, supp.HeaderText, 0)
			supp.NullText = vbNullChar
			AddHandler supp.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(supp)
			supp.Dispose()
			ColIdx += CShort(1)

			Dim partnumb As New MyTextBoxColumn()
			partnumb.MappingName = "PartNumber"
			partnumb.HeaderText = "Part Number"
			partnumb.Width = GetColumnWidth(Me.dgComponent, partnumb.HeaderText, 0)
			partnumb.NullText = vbNullChar
			AddHandler partnumb.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(partnumb)
			partnumb.Dispose()
			ColIdx += CShort(1)

			Dim partpackage As New MyTextBoxColumn()
			partpackage.MappingName = "PartPackage"
			partpackage.HeaderText = "Part Package"
			partpackage.Width = GetColumnWidth(Me.dgComponent, partpackage.HeaderText, 0)
			partpackage.NullText = vbNullChar
			AddHandler partpackage.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(partpackage)
			partpackage.Dispose()
			ColIdx += CShort(1)

			Dim testlevel As New MyComboBoxColumn()
			testlevel.MappingName = "ShortCheck"
			testlevel.HeaderText = "Short Check"
			testlevel.NullText = " "
			testlevel.Width = GetColumnWidth(Me.dgComponent, testlevel.HeaderText, testlevel.ColumnComboBox.Width)
			AddHandler testlevel.OnCellPaint, AddressOf DefineBrushes
			' The Short Check drop-down takes its choices from ShortCheck, measured the same way
			' as the other combo columns.
			testlevel.ColumnComboBox.DataSource = ShortCheck
			m_tsComponent.GridColumnStyles.Add(testlevel)
			testlevel.Dispose()
			ColIdx += CShort(1)

			Dim connType As New MyComboBoxColumn
			connType.MappingName = "ConnectionType"
			connType.HeaderText = "Connection Type"
			connType.NullText = " "
			connType.Width = GetColumnWidth(Me.dgComponent, connType.HeaderText, connType.ColumnComboBox.Width)
			AddHandler connType.OnCellPaint, AddressOf DefineBrushes
			connType.ColumnComboBox.DataSource = ConnectionType
			m_tsComponent.GridColumnStyles.Add(connType)
			connType.Dispose()
			ColIdx += CShort(1)

			Dim opentestlevel As New MyComboBoxColumn()
			opentestlevel.MappingName = "OpenCheckType"
			opentestlevel.HeaderText = "Open Check Type"
			opentestlevel.NullText = " "
			opentestlevel.Width = GetColumnWidth(Me.dgComponent, opentestlevel.HeaderText, _
												 opentestlevel.ColumnComboBox.Width)
			AddHandler opentestlevel.OnCellPaint, AddressOf DefineBrushes
			' The Open Check Type choices come from OpenCheckType.
			opentestlevel.ColumnComboBox.DataSource = OpenCheckType
			m_tsComponent.GridColumnStyles.Add(opentestlevel)
			opentestlevel.Dispose()
			ColIdx += CShort(1)

			Dim opencheckdepth As New MyComboBoxColumn()
			opencheckdepth.MappingName = "OpenReCheckDepth"
			opencheckdepth.HeaderText = "Open Recheck Depth"
			opencheckdepth.NullText = " "
			opencheckdepth.Width = GetColumnWidth(Me.dgComponent, opencheckdepth.HeaderText, _
												  opencheckdepth.ColumnComboBox.Width)
			AddHandler opencheckdepth.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(opencheckdepth)
			opencheckdepth.Dispose()
			ColIdx += CShort(1)

			Dim pause As New MyBoolColumn()
			pause.MappingName = "Pause"
			pause.HeaderText = "Pause"
			pause.Width = GetColumnWidth(Me.dgComponent, pause.HeaderText, 0)
			pause.AllowNull = False
			pause.NullText = " "
			AddHandler pause.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(pause)
			pause.Dispose()
			ColIdx += CShort(1)

			Dim rangesthenpin As New MyBoolColumn()
			rangesthenpin.MappingName = "RangesThenPins"
			rangesthenpin.HeaderText = "Ranges Then Pin"
			rangesthenpin.Width = GetColumnWidth(Me.dgComponent, rangesthenpin.HeaderText, 0)
			rangesthenpin.AllowNull = False
			rangesthenpin.NullText = " "
			AddHandler rangesthenpin.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(rangesthenpin)
			rangesthenpin.Dispose()
			ColIdx += CShort(1)

			Dim partval As New MyTextBoxColumn()
			partval.MappingName = "PartValue"
			partval.HeaderText = "Part Value"
			partval.Width = GetColumnWidth(Me.dgComponent, partval.HeaderText, 0)
			partval.NullText = vbNullChar
			AddHandler partval.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(partval)
			partval.Dispose()
			ColIdx += CShort(1)

			Dim partpostol As New MyTextBoxColumn()
			partpostol.MappingName = "PartPosTol"
			partpostol.HeaderText = "Part + Tolerance"
			partpostol.Width = GetColumnWidth(Me.dgComponent, partpostol.HeaderText, 0)
			partpostol.NullText = vbNullChar
			AddHandler partpostol.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(partpostol)
			partpostol.Dispose()
			ColIdx += CShort(1)

			Dim partnegtol As New MyTextBoxColumn()
			partnegtol.MappingName = "PartNegTol"
			partnegtol.HeaderText = "Part - Tolerance"
			partnegtol.Width = GetColumnWidth(Me.dgComponent, partnegtol.HeaderText, 0)
			partnegtol.NullText = vbNullChar
			AddHandler partnegtol.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(partnegtol)
			partnegtol.Dispose()
			ColIdx += CShort(1)

			Dim pinspacing As New MyTextBoxColumn()
			pinspacing.MappingName = "PinSpacing"
			pinspacing.HeaderText = "Pin Spacing"
			pinspacing.Width = GetColumnWidth(Me.dgComponent, pinspacing.HeaderText, 0)
			pinspacing.NullText = vbNullChar
			AddHandler pinspacing.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(pinspacing)
			pinspacing.Dispose()
			ColIdx += CShort(1)

			Dim correctionsteps As New MyTextBoxColumn()
			correctionsteps.MappingName = "CorrectionSteps"
			correctionsteps.HeaderText = "Correction Steps"
			correctionsteps.Width = GetColumnWidth(Me.dgComponent, correctionsteps.HeaderText, 0)
			' Correction Steps is the only text column whose NullText is a space rather than
			' vbNullChar.
			correctionsteps.NullText = " "
			AddHandler correctionsteps.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(correctionsteps)
			correctionsteps.Dispose()
			ColIdx += CShort(1)

			' The variable is named SpacingType, but the column is bound to the "Grid" field and
			' headed "Grid", shown as a bool column like Pause and Ranges Then Pin.
			Dim SpacingType As New MyBoolColumn()
			SpacingType.MappingName = "Grid"
			SpacingType.HeaderText = "Grid"
			SpacingType.Width = GetColumnWidth(Me.dgComponent, SpacingType.HeaderText, 0)
			SpacingType.AllowNull = False
			SpacingType.NullText = " "
			AddHandler SpacingType.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(SpacingType)
			SpacingType.Dispose()
			ColIdx += CShort(1)

			Dim CompX As New MyTextBoxColumn
			CompX.MappingName = "X"
			CompX.HeaderText = "X Position"
			CompX.NullText = vbNullChar
			CompX.Width = GetColumnWidth(Me.dgComponent, CompX.HeaderText, 0)
			' X, Y and Z Position, like Rotation, Side and Height further down, are read-only.
			' Position data is shown in this grid but cannot be edited here.
			CompX.ReadOnly = True
			AddHandler CompX.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(CompX)
			CompX.Dispose()
			ColIdx += CShort(1)

			Dim CompY As New MyTextBoxColumn
			CompY.MappingName = "Y"
			CompY.HeaderText = "Y Position"
			CompY.Width = GetColumnWidth(Me.dgComponent, CompY.HeaderText, 0)
			CompY.NullText = vbNullChar
			CompY.ReadOnly = True
			AddHandler CompY.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(CompY)
			CompY.Dispose()
			ColIdx += CShort(1)

			Dim CompZ As New MyTextBoxColumn
			CompZ.MappingName = "Z"
			CompZ.HeaderText = "Z Position"
			CompZ.Width = GetColumnWidth(Me.dgComponent, CompZ.HeaderText, 0)
			CompZ.NullText = vbNullChar
			CompZ.ReadOnly = True
			AddHandler CompZ.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(CompZ)
			CompZ.Dispose()
			ColIdx += CShort(1)

			Dim CompID As New MyTextBoxColumn()
			CompID.MappingName = "CompNetId"
			CompID.HeaderText = "Component ID"
			CompID.Width = GetColumnWidth(Me.dgComponent, CompID.HeaderText, 0)
			CompID.NullText = vbNullChar
			CompID.ReadOnly = True
			AddHandler CompID.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(CompID)
			CompID.Dispose()
			' Component ID is the 26th column of the full set, so its index is 25: Name through Z
			' Position make up the 25 columns before it.
			m_CompIdColIdx = ColIdx
			ColIdx += CShort(1)

			Dim SeqId As New MyTextBoxColumn()
			SeqId.MappingName = "SeqId"
			SeqId.HeaderText = "Sequence ID"
			SeqId.NullText = vbNullChar
			SeqId.Width = GetColumnWidth(Me.dgComponent, SeqId.HeaderText, 0)
			SeqId.ReadOnly = True
			AddHandler SeqId.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(SeqId)
			' PreferredRowHeight is assigned here and again after Rotation, Side and Height, each
			' time with m_RowHeight. Whichever assignment runs last, the rows end up 23 pixels
			' high.
			m_tsComponent.PreferredRowHeight = m_RowHeight
			SeqId.Dispose()
			ColIdx += CShort(1)

			Dim Rotation As New MyTextBoxColumn()
			Rotation.MappingName = "Rotation"
			Rotation.HeaderText = "Rotation"
			Rotation.NullText = vbNullChar
			Rotation.Width = GetColumnWidth(Me.dgComponent, Rotation.HeaderText, 0)
			Rotation.ReadOnly = True
			AddHandler Rotation.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(Rotation)
			m_tsComponent.PreferredRowHeight = m_RowHeight
			Rotation.Dispose()
			ColIdx += CShort(1)

			Dim Side As New MyTextBoxColumn()
			Side.MappingName = "Side"
			Side.HeaderText = "Side  "
			Side.NullText = vbNullChar
			Side.Width = GetColumnWidth(Me.dgComponent, Side.HeaderText, 0)
			Side.ReadOnly = True
			AddHandler Side.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(Side)
			m_tsComponent.PreferredRowHeight = m_RowHeight
			Side.Dispose()
			ColIdx += CShort(1)


			Dim Height As New MyTextBoxColumn()
			Height.MappingName = "Height"
			Height.HeaderText = "Height"
			Height.NullText = vbNullChar
			Height.Width = GetColumnWidth(Me.dgComponent, Height.HeaderText, 0)
			Height.ReadOnly = True
			AddHandler Height.OnCellPaint, AddressOf DefineBrushes
			m_tsComponent.GridColumnStyles.Add(Height)
			m_tsComponent.PreferredRowHeight = m_RowHeight
			Height.Dispose()
			' After Height, ColIdx is 30, the column count of the full set. The total itself is
			' not stored; only the three index fields keep positions.
			ColIdx += CShort(1)
			'----------------------------------------------------------------

		Catch ex As Exception
			' The exception is shown and not rethrown, so the caller returns normally even when
			' the style was left partly built.
			DisplayException(ex)
		End Try
	End Sub
End Class

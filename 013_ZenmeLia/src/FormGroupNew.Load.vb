Imports Microsoft.VisualBasic.ControlChars
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports HWVDBDatabase.modDatabase
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports System.Media
Imports System.Runtime.InteropServices.Marshal
Imports Dorrovel.VideoGrabber
Imports Dorrovel.VideoGrabber.CameraAPI
Imports HWVDBConvert.DataConversion

Partial Public Class FormGroupNew
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Prepares the edit dialog when it opens. Every option checkbox is cleared, and the optional
  ''' tabs are added back only for enabled features. The external tab is filled only when exactly
  ''' one external tester is enabled in the current sequence, and that tester's slot number drives
  ''' every caption and tooltip lookup on g_External. The component, pin and range rows named by
  ''' msCompNetId, msPinId and msRangeId are read into the form fields mdrCompNet, mdrPin and
  ''' mdrRange, and their names fill the header text boxes. The mbGroup and mbComponent flags then
  ''' pick one of three layouts: group edit by component, group edit by net, or single edit by
  ''' component with a net list.
  ''' </summary>
  Private Sub FormGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try

      Dim dtComp As DataTable
      Dim dtPin As DataTable
      Dim dtRange As DataTable
      Dim i As Integer
      Dim msPinName As String
      Dim msPinNetName As String
      Dim msRangeName As String
      Dim msCompNetName As String = ""
      Dim mdrSequence As DataRow = Nothing
      Dim msTester As String
      Dim msSQL As String

      Dim externalCount As Integer = 0
      Dim lastActiveExternalNum As Integer = 0

      Dim tempValues() As String
      Dim numOfPins As Integer
      Dim pinNumber As Integer

      ' Every option starts unticked on each load, whatever state the designer or an earlier load
      ' left, so no setting begins marked.
      chkUpdateAllSequences.Checked = False
      chkChannel.Checked = False
      chkCorectionSteps.Checked = False
      chkPulse.Checked = False
      chkRelayNumber.Checked = False
      chkScanPin.Checked = False
      chkUniquePin.Checked = False
      chkZ1Signal.Checked = False
      chkRanges.Checked = False
      chkCommonPin1.Checked = False
      chkCommonPin2.Checked = False
      chkDelay.Checked = False
      chkFilter.Checked = False
      chkMaxSample.Checked = False
      chkProberCommon1.Checked = False
      chkProberCommon2.Checked = False
      chkTolerance.Checked = False
      chkDrain.Checked = False
      chkTester.Checked = False
      chkAir1.Checked = False
      chkAir1.Checked = False
      chkZ124VDrive1.Checked = False
      chkZ124VDrive2.Checked = False
      chkZ124VDrive3.Checked = False
      chkZ15VDrive1.Checked = False
      chkZ15VDrive2.Checked = False
      chkZ15VDrive3.Checked = False
      chkZ15VDrive4.Checked = False
      chkZ1TrackerConnection.Checked = False
      chkZ224VDrive1.Checked = False
      chkZ224VDrive2.Checked = False
      chkZ224VDrive3.Checked = False
      chkZ25VDrive1.Checked = False
      chkZ25VDrive2.Checked = False
      chkZ25VDrive3.Checked = False
      chkZ25VDrive4.Checked = False
      chkZ2TrackerConnection.Checked = False
      chkPosTolerance.Checked = False
      chkNegTolerance.Checked = False
      chkSetting0.Checked = False
      chkSetting1.Checked = False
      chkSetting2.Checked = False
      chkSetting3.Checked = False
      chkSetting4.Checked = False
      chkSetting5.Checked = False
      chkText0.Checked = False
      chkText1.Checked = False
      chkText2.Checked = False
      chkText3.Checked = False
      chkText4.Checked = False
      chkText5.Checked = False
      chkBoolean0.Checked = False
      chkBoolean1.Checked = False
      chkBoolean2.Checked = False
      chkBoolean3.Checked = False
      chkBoolean4.Checked = False
      chkBoolean5.Checked = False

      ' All four optional pages are removed and then re-added in a fixed order, because
      ' TabPages.Add always appends at the end; the resulting order is Tracker, External,
      ' TwoHeadedProber, Image, with only the enabled ones present.
      TabControl1.TabPages.Remove(TrackerPage)
      TabControl1.TabPages.Remove(ImagePage)
      TabControl1.TabPages.Remove(ExternalPage)
      TabControl1.TabPages.Remove(TwoHeadedProberPage)

      ' Force the tracker tab to get the initial focus tab
      TabControl1.TabPages.Add(TrackerPage)

      ' Any one of these features enables the external-tester setup; VB's Or does not
      ' short-circuit, so all seven feature calls are always evaluated.
      If GetNFSAFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or _
      GetPrototypeFeature() Or GetAccessRFFeature() Or GetWorkstationSDKFeature() Then
        ' The current sequence row is expected back in mdrSequence; if it is still Nothing, the
        ' whole external setup is skipped.
        g_Sequence.GetCurrentDataRow(mdrSequence)

        If Not mdrSequence Is Nothing Then
          ' After these four checks externalCount is the number of enabled slots and
          ' lastActiveExternalNum is the highest enabled slot. For example, slots 2 and 4 enabled
          ' give 2 and 4, and the external tab is then not shown because the count is not 1.
          If ConvertToBoolean(mdrSequence.Item("EnableExternal1")) Then
            externalCount = externalCount + 1
            lastActiveExternalNum = 1
          End If
          If ConvertToBoolean(mdrSequence.Item("EnableExternal2")) Then
            externalCount = externalCount + 1
            lastActiveExternalNum = 2
          End If
          If ConvertToBoolean(mdrSequence.Item("EnableExternal3")) Then
            externalCount = externalCount + 1
            lastActiveExternalNum = 3
          End If
          If ConvertToBoolean(mdrSequence.Item("EnableExternal4")) Then
            externalCount = externalCount + 1
            lastActiveExternalNum = 4
          End If

          ' With exactly one slot enabled, lastActiveExternalNum is that slot's number, 1 to 4,
          ' and it is passed to every g_External call below.
          If Not g_External Is Nothing Then
            If externalCount = 1 Then   'only fill in external page if there is one external tester in the seq
              chkTester.Visible = True


              ' g_ExternalSystemNames is indexed from zero while slot numbers start at 1, so slot
              ' 3 reads element 2.
              ExternalPage.Text = g_ExternalSystemNames(lastActiveExternalNum - 1)

              TabControl1.TabPages.Add(ExternalPage)

              ' The three name arrays are stored in form fields and indexed 0 to 5 below, so each
              ' must hold at least six entries; otherwise an IndexOutOfRangeException goes to the
              ' Catch.
              saSettingNames = g_External.GetSelectionNames(lastActiveExternalNum)
              saTextNames = g_External.GetTextNames(lastActiveExternalNum)
              saBooleanNames = g_External.GetBooleanNames(lastActiveExternalNum)

              ' Element 0 becomes the positive-tolerance tooltip and element 1 the
              ' negative-tolerance tooltip.
              tempValues = g_External.GetToleranceTooltips(lastActiveExternalNum)
              Me.ToolTip1.SetToolTip(chkPosTolerance, tempValues(0))
              Me.ToolTip1.SetToolTip(chkNegTolerance, tempValues(1))

              ' Each of the six setting slots maps onto chkSetting0 to chkSetting5 by index; an
              ' empty name hides that box, and a non-empty name becomes its caption.
              If saSettingNames(0) <> "" Then
                chkSetting0.Text = saSettingNames(0)
              Else
                chkSetting0.Visible = False
              End If
              If saSettingNames(1) <> "" Then
                chkSetting1.Text = saSettingNames(1)
              Else
                chkSetting1.Visible = False
              End If
              If saSettingNames(2) <> "" Then
                chkSetting2.Text = saSettingNames(2)
              Else
                chkSetting2.Visible = False
              End If
              If saSettingNames(3) <> "" Then
                chkSetting3.Text = saSettingNames(3)
              Else
                chkSetting3.Visible = False
              End If
              If saSettingNames(4) <> "" Then
                chkSetting4.Text = saSettingNames(4)
              Else
                chkSetting4.Visible = False
              End If
              If saSettingNames(5) <> "" Then
                chkSetting5.Text = saSettingNames(5)
              Else
                chkSetting5.Visible = False
              End If

              ' Tooltips are assigned to all six boxes, hidden ones included, so this array also
              ' needs six entries.
              tempValues = g_External.GetSelectionTooltips(lastActiveExternalNum)
              Me.ToolTip1.SetToolTip(chkSetting0, tempValues(0))
              Me.ToolTip1.SetToolTip(chkSetting1, tempValues(1))
              Me.ToolTip1.SetToolTip(chkSetting2, tempValues(2))
              Me.ToolTip1.SetToolTip(chkSetting3, tempValues(3))
              Me.ToolTip1.SetToolTip(chkSetting4, tempValues(4))
              Me.ToolTip1.SetToolTip(chkSetting5, tempValues(5))


              ' Text slots follow the same rule as the settings: index n drives chkTextn, and an
              ' empty name hides the box.
              If saTextNames(0) <> "" Then
                chkText0.Text = saTextNames(0)
              Else
                chkText0.Visible = False
              End If
              If saTextNames(1) <> "" Then
                chkText1.Text = saTextNames(1)
              Else
                chkText1.Visible = False
              End If
              If saTextNames(2) <> "" Then
                chkText2.Text = saTextNames(2)
              Else
                chkText2.Visible = False
              End If
              If saTextNames(3) <> "" Then
                chkText3.Text = saTextNames(3)
              Else
                chkText3.Visible = False
              End If
              If saTextNames(4) <> "" Then
                chkText4.Text = saTextNames(4)
              Else
                chkText4.Visible = False
              End If
              If saTextNames(5) <> "" Then
                chkText5.Text = saTextNames(5)
              Else
                chkText5.Visible = False
              End If

              ' Text tooltips are applied by position, 0 to 5, regardless of visibility.
              tempValues = g_External.GetTextTooltips(lastActiveExternalNum)
              Me.ToolTip1.SetToolTip(chkText0, tempValues(0))
              Me.ToolTip1.SetToolTip(chkText1, tempValues(1))
              Me.ToolTip1.SetToolTip(chkText2, tempValues(2))
              Me.ToolTip1.SetToolTip(chkText3, tempValues(3))
              Me.ToolTip1.SetToolTip(chkText4, tempValues(4))
              Me.ToolTip1.SetToolTip(chkText5, tempValues(5))

              ' Boolean slots follow the same rule: an empty name hides chkBooleann, and otherwise
              ' the name becomes its caption.
              If saBooleanNames(0) <> "" Then
                chkBoolean0.Text = saBooleanNames(0)
              Else
                chkBoolean0.Visible = False
              End If
              If saBooleanNames(1) <> "" Then
                chkBoolean1.Text = saBooleanNames(1)
              Else
                chkBoolean1.Visible = False
              End If
              If saBooleanNames(2) <> "" Then
                chkBoolean2.Text = saBooleanNames(2)
              Else
                chkBoolean2.Visible = False
              End If
              If saBooleanNames(3) <> "" Then
                chkBoolean3.Text = saBooleanNames(3)
              Else
                chkBoolean3.Visible = False
              End If
              If saBooleanNames(4) <> "" Then
                chkBoolean4.Text = saBooleanNames(4)
              Else
                chkBoolean4.Visible = False
              End If
              If saBooleanNames(5) <> "" Then
                chkBoolean5.Text = saBooleanNames(5)
              Else
                chkBoolean5.Visible = False
              End If

              ' Each boolean box takes the tooltip at its own index, 0 to 5.
              tempValues = g_External.GetBooleanTooltips(lastActiveExternalNum)
              Me.ToolTip1.SetToolTip(chkBoolean0, tempValues(0))
              Me.ToolTip1.SetToolTip(chkBoolean1, tempValues(1))
              Me.ToolTip1.SetToolTip(chkBoolean2, tempValues(2))
              Me.ToolTip1.SetToolTip(chkBoolean3, tempValues(3))
              Me.ToolTip1.SetToolTip(chkBoolean4, tempValues(4))
              Me.ToolTip1.SetToolTip(chkBoolean5, tempValues(5))

            End If
          End If
        End If
        ' The sequence row is only read by the external setup, so it is dropped here and not used
        ' again during the load.
        mdrSequence = Nothing
      End If

      ' The Z1 signal box appears only with the two-headed prober feature, and its page is
      ' appended after the tracker and any external page.
      If GetTwoHeadedProberFeature() Then ' Show the Z1 components.
        TabControl1.TabPages.Add(TwoHeadedProberPage)
        chkZ1Signal.Visible = True
      Else
        chkZ1Signal.Visible = False
      End If

      ' chkGetImage and chkZ1Image are only ever made visible here, never hidden, so without the
      ' feature they keep their designer visibility.
      If GetPrototypeFeature() Then ' Show the GetImage.
        TabControl1.TabPages.Add(ImagePage)
        chkGetImage.Visible = True
        chkZ1Image.Visible = True
      End If

      ' The drain option is shown in every layout.
      chkDrain.Visible = True



      ' This component row supplies the name and pin count that fill and preselect the lists
      ' further down.
      msSQL = "SELECT * FROM Components WHERE CompNetId = " & msCompNetId

      dtComp = New DataTable
      g_Component.ExecuteQuery(msSQL, dtComp)
      If dtComp Is Nothing Then
        Exit Sub
      End If

      ' A row is taken only when exactly one row matches. With zero or several matches, mdrCompNet
      ' keeps its earlier value; if that is Nothing, msCompNetName stays empty and numOfPins stays
      ' 0.
      If dtComp.Rows.Count = 1 Then
        mdrCompNet = dtComp.Rows(0)
      End If
      If mdrCompNet Is Nothing Then
      Else
        msCompNetName = ConvertToString(mdrCompNet.Item("Name"))
        numOfPins = ConvertToInteger(mdrCompNet.Item("NumberOfPins"))
      End If
      dtComp.Dispose()

      'Pin info
      msSQL = "SELECT * FROM Pins WHERE PinId = " & msPinId
      dtPin = New DataTable
      g_Pin.ExecuteQuery(msSQL, dtPin)
      If dtPin Is Nothing Then
        Exit Sub
      End If

      ' A missing or ambiguous pin row leaves mdrPin unchanged; if it is then Nothing, the load
      ' stops here before any layout text or list is set.
      If dtPin.Rows.Count = 1 Then
        mdrPin = dtPin.Rows(0)
      End If
      If mdrPin Is Nothing Then
        Exit Sub
      End If
      ' pinNumber is 1-based; the component group layout turns it into list index pinNumber - 1.
      msPinName = ConvertToString(mdrPin.Item("Name"))
      pinNumber = ConvertToInteger(mdrPin.Item("PinNumber"))
      msPinNetName = ConvertToString(mdrPin.Item("NetName"))

      dtPin.Dispose()

      ' An empty id and -1 both mean no range, so the range group box is hidden and the range name
      ' is blank.
      If msRangeId = "" Or msRangeId = "-1" Then
        gbRangeSettings.Visible = False
        msRangeName = ""
      Else
        msSQL = "SELECT * FROM Ranges WHERE RangeId = " & msRangeId
        dtRange = New DataTable
        g_Pin.ExecuteQuery(msSQL, dtRange)
        If dtRange Is Nothing Then
          Exit Sub
        End If

        If dtRange.Rows.Count = 1 Then
          mdrRange = dtRange.Rows(0)
        End If
        ' As with the component, only a single matching range row is taken, and if mdrRange is
        ' still Nothing the name stays blank.
        If mdrRange Is Nothing Then
          msRangeName = ""
        Else
          msTester = ConvertToString(mdrRange.Item("Tester"))
          ' Tracker ranges, and ranges with no tester recorded, are named from their own columns:
          ' RangeNumber 3, Voltage 10, Resistance 1k and Frequency 100 give "3 (10V 1k 100Hz)".
          ' Other testers' ranges are named by g_ExternalRangeCreateName.
          If msTester = "Tracker" Or msTester = "" Then
            msRangeName = ConvertToString(mdrRange.Item("RangeNumber")) & " (" & ConvertToString(mdrRange.Item("Voltage")) & "V " & ConvertToString(mdrRange.Item("Resistance")) & " " & ConvertToString(mdrRange.Item("Frequency")) & "Hz)"
          Else
            msRangeName = g_ExternalRangeCreateName(mdrRange)
          End If
        End If
        dtRange.Dispose()
      End If

      ' When mbGroup is False and mbComponent is also False, none of the layout branches below
      ' runs, so the title, labels and lists keep their designer state.
      If mbGroup Then
        If mbComponent Then     'Comp-Pins
          Me.Text = "Group Edit (Component)"

          lblTxt1.Visible = True
          lblTxt1.Text = "Component:"
          txt1.Visible = True

          lblTxt2.Visible = True
          lblTxt2.Text = "Pin:"
          txt2.Visible = True

          lblTxt3.Visible = True
          lblTxt3.Text = "Net:"
          txt3.Visible = True

          lblTxt4.Visible = True
          lblTxt4.Text = "Range:"
          txt4.Visible = True


          lblLst1.Visible = True
          lblLst1.Text = "Components:"
          lst1.SelectionMode = SelectionMode.MultiExtended

          lblLst2.Visible = True
          lblLst2.Text = "Pins:"
          lst2.SelectionMode = SelectionMode.MultiExtended

          lst1.Visible = True
          lst2.Visible = True

          chkUpdateAllSequences.Visible = False

          ' The range check repeats because the earlier one only hid things; this branch also
          ' shows the range controls and the range name when a real range is set.
          If msRangeId = "" Or msRangeId = "-1" Then
            gbRangeSettings.Visible = False
            lblTxt4.Visible = False
            txt4.Visible = False
          Else
            gbRangeSettings.Visible = True
            lblTxt4.Visible = True
            lblTxt4.Text = "Range:"
            txt4.Visible = True
            txt4.Text = msRangeName
          End If

          txt1.Text = msCompNetName
          txt2.Text = msPinName & " (" & pinNumber & ")"
          txt3.Text = msPinNetName


          ' Only components of the current sequence with the same pin count as the selected one
          ' are listed, so every listed component has each pin offered in lst2. NumberOfPins is
          ' compared as trimmed text, for example '16'.
          msSQL = "SELECT * FROM Components " & _
                  "WHERE SeqId = " & _
                  g_Sequence.GetId & " AND " & _
                  "RTRIM(NumberOfPins) = '" & ConvertToString(numOfPins) & "' " & _
                  "ORDER BY Name"

          dtComp = New DataTable
          g_Component.ExecuteQuery(msSQL, dtComp)
          If dtComp Is Nothing Then
            Exit Sub
          End If

          ' The form field mdrCompNet is the loop variable, so after the loop it holds the last
          ' row listed rather than the selected component's row.
          For Each mdrCompNet In dtComp.Rows
            ' Each entry is built from the component name and its CompNetId.
            lst1.Items.Add( _
                     New ListItem( _
                     ConvertToString(mdrCompNet.Item("Name")), _
                     ConvertToLong(mdrCompNet.Item("CompNetId"))))
          Next
          dtComp.Dispose()

          'Now fill in the 2nd listbox using the totoal number of pins in this component
          For i = 0 To (lst1.Items.Count - 1)
            ' Items whose string form equals msCompNetName are selected, which preselects the
            ' component being edited.
            If ConvertToString(lst1.Items.Item(i)) = msCompNetName Then
              lst1.SelectedIndex = i
            End If
          Next i

          ' lst2 holds the pin numbers 1 to numOfPins; when numOfPins is 0 it stays empty.
          For i = 1 To numOfPins Step 1
            lst2.Items.Add(i)
          Next

          ' Pin n sits at index n - 1, so pin 5 selects index 4. Pin 0 gives -1, which leaves no
          ' pin selected; a pin number above numOfPins throws ArgumentOutOfRangeException, which
          ' the Catch reports.
          lst2.SelectedIndex = ConvertToInteger(pinNumber - 1)

        Else ' Net-Pins
          Me.Text = "Group Edit (Net)"

          lblTxt1.Visible = True
          lblTxt1.Text = "Net:"
          txt1.Visible = True

          lblTxt2.Visible = True
          lblTxt2.Text = "Pin:"
          txt2.Visible = True

          lblTxt3.Visible = False
          lblTxt3.Text = ""
          txt3.Visible = False

          lblTxt4.Visible = True
          lblTxt4.Text = "Range:"
          txt4.Visible = True

          lblLst1.Visible = True
          lblLst1.Text = "Nets:"
          lst1.SelectionMode = SelectionMode.MultiExtended


          lblLst2.Visible = True
          lblLst2.Text = "Pins:"
          ' In the net layout only one pin choice can be selected at a time.
          lst2.SelectionMode = SelectionMode.One

          lst1.Visible = True
          lst2.Visible = True

          chkUpdateAllSequences.Visible = False


          If msRangeId = "" Or msRangeId = "-1" Then
            gbRangeSettings.Visible = False
            msRangeName = ""
            lblTxt4.Visible = False
            txt4.Visible = False
          Else
            gbRangeSettings.Visible = True
            lblTxt4.Visible = True
            lblTxt4.Text = "Range:"
            txt4.Visible = True
            txt4.Text = msRangeName
          End If

          txt1.Text = msCompNetName
          txt2.Text = msPinName & " (" & pinNumber & ")"

          ' All components of the sequence are listed with no pin-count filter, because lst2 in
          ' this layout offers pin positions rather than pin numbers.
          msSQL = "SELECT * FROM Components " & _
                  "WHERE SeqId = " & _
                  g_Sequence.GetId & _
                  " ORDER BY Name"

          dtComp = New DataTable
          g_Component.ExecuteQuery(msSQL, dtComp)
          If dtComp Is Nothing Then
            Exit Sub
          End If

          For Each mdrCompNet In dtComp.Rows
            lst1.Items.Add( _
                     New ListItem( _
                     ConvertToString(mdrCompNet.Item("Name")), _
                     ConvertToLong(mdrCompNet.Item("CompNetId"))))
          Next
          dtComp.Dispose()

          'Now fill in the 2nd listbox using the totoal number of pins in this component
          For i = 0 To (lst1.Items.Count - 1)
            If ConvertToString(lst1.Items.Item(i)) = msCompNetName Then
              lst1.SelectedIndex = i
            End If
          Next i

          ' The four fixed choices occupy indexes 0 to 3, and index 0, all pins, is the default.
          lst2.Items.Add("All Pins")
          lst2.Items.Add("Top Pin")
          lst2.Items.Add("Bottom Pin")
          lst2.Items.Add("Top and Bottom Pins")

          lst2.SelectedIndex = 0


        End If

      Else ' Not group

        ' In single edit only component mode builds a layout. It lists nets instead of components,
        ' hides lst2, and is the only layout that shows chkUpdateAllSequences.
        If mbComponent Then ' Comps
          Me.Text = "Net Edit (Component)"

          lblTxt1.Visible = True
          lblTxt1.Text = "Component:"
          txt1.Visible = True

          lblTxt2.Visible = True
          lblTxt2.Text = "Pin:"
          txt2.Visible = True

          lblTxt3.Visible = True
          lblTxt3.Text = "Net:"
          txt3.Visible = True

          lblTxt4.Visible = True
          lblTxt4.Text = "Range:"
          txt4.Visible = True

          lblLst1.Visible = True
          lblLst1.Text = "Nets:"
          lst1.SelectionMode = SelectionMode.MultiExtended


          lblLst2.Visible = False
          lblLst2.Text = ""

          lst1.Visible = True
          lst2.Visible = False

          chkUpdateAllSequences.Visible = True

          If msRangeId = "" Or msRangeId = "-1" Then
            gbRangeSettings.Visible = False
            lblTxt4.Visible = False
            txt4.Visible = False
          Else
            gbRangeSettings.Visible = True
            lblTxt4.Visible = True
            lblTxt4.Text = "Range:"
            txt4.Visible = True
            txt4.Text = msRangeName
          End If


          txt1.Text = msCompNetName
          txt2.Text = msPinName & " (" & pinNumber & ")"
          txt3.Text = msPinNetName

          ' The query returns each distinct net name used by any component in the current
          ' sequence, in sorted order; the loop below skips blank names.
          msSQL = "SELECT DISTINCT Pins.NetName " & _
              "FROM Pins INNER JOIN Components ON  " & _
              "Components.CompNetId = Pins.CompNetId " & _
              "WHERE Components.SeqId = " & g_Sequence.GetId & _
              " ORDER BY Pins.NetName"

          dtComp = New DataTable
          g_Component.ExecuteQuery(msSQL, dtComp)
          If dtComp Is Nothing Then
            Exit Sub
          End If

          ' The net rows are read through the mdrCompNet field, so after the loop it holds the
          ' last net row. Each item is built with 0 in place of an id because this query returns
          ' names only.
          For Each mdrCompNet In dtComp.Rows
            If ConvertToString(mdrCompNet.Item("NetName")) <> "" Then
              lst1.Items.Add( _
                     New ListItem( _
                     ConvertToString(mdrCompNet.Item("NetName")), 0))
            End If
          Next
          dtComp.Dispose()

          ' The pin's own net, msPinNetName, is preselected so the edit starts from the net being
          ' edited.
          For i = 0 To (lst1.Items.Count - 1)
            If ConvertToString(lst1.Items.Item(i)) = msPinNetName Then
              lst1.SelectedIndex = i
            End If
          Next i


        End If ' Was not group so was component?
      End If ' End If was group


    Catch ex As Exception
      ' A failure at any step is reported here, and the form still opens with whatever the load
      ' had set before the failure.
      DisplayException(ex)
    End Try
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Try

      ' Closing discards any ticked options, because nothing in this handler saves them.
      Me.Close()

    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Try

      ' NOTE g_HelpFile is defined in Module ModGlobal 

      If mbGroup Then
        ' The help file is looked up in the application's startup folder, and mbGroup picks the
        ' topic, matching the title set during the load.
        Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2345")     'Group Edit
      Else
        Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2370")     'Net/Comp "Edit"
      End If

    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub


End Class

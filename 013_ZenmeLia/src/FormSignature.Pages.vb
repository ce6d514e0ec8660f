Partial Public Class FormSignature
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Builds the title text and sets which tabs are enabled. Every tab starts disabled, and each
  ''' later check can only switch tabs on, so enables from the tracker, external and prober checks
  ''' add up. On an exception the failure is reported and whatever title was built so far is
  ''' returned, with tabs left as already set.
  ''' </summary>
  Function SetFormTitle() As String

    ' Set the page controls and the Form Title based on the discrete Software type
    Dim strHardwareList As String()
    Dim TitleInfo As String

    ' Element 0 is shown as the tracker name and element 1 as the scanner name. If the defaults
    ' hold no tab character there is no element 1, so the index on the next lines throws inside
    ' the Try. That exception is reported, and the title returns as just "Signature".
    strHardwareList = Split(g_Defaults.GetHardwareDefaults, vbTab, -1, CompareMethod.Binary)
    TitleInfo = "Signature"

    Try

      ' All eight tabs are cleared first so that only the hardware actually found below can enable
      ' them.
      tabPreview.Enabled = False
      tabTracker.Enabled = False
      tabScanner.Enabled = False
      tabScanning.Enabled = False

      TabExternal1.Enabled = False
      TabExternal2.Enabled = False
      TabExternal3.Enabled = False
      tabExternal4.Enabled = False

      '-----------------------------------------------------------------------------------------
      ' Set the tab status and Titlebar information for the internalhardware configuration
      '-----------------------------------------------------------------------------------------
      If Not g_Tracker Is Nothing Then
        ' An empty tracker name only adds "Invalid" text and enables nothing. A tracker with an
        ' empty scanner name enables preview, tracker and scanning. When both names are present
        ' this block adds nothing, and the system-type checks below supply the title.
        If strHardwareList(0) = "" Then
          If strHardwareList(1) = "" Then
            TitleInfo &= " – Tracker: Invalid  Scanner: Invalid"
          Else
            TitleInfo &= " – Tracker: Invalid  Scanner: " & strHardwareList(1)
          End If
        Else
          If strHardwareList(1) = "" Then
            tabPreview.Enabled = True
            tabTracker.Enabled = True
            tabScanning.Enabled = True
            TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: Invalid"
          End If
        End If

        ' Each system type check enables preview, tracker and scanning and appends both names. For
        ' example, tracker "T1" and scanner "S1" give "Signature – Tracker: T1  Scanner: S1".
        If strHardwareList(0) <> "" AndAlso strHardwareList(1) <> "" Then
        If g_HardwareUsed = SystemType.ProbeStation200 Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If

        If g_HardwareUsed = SystemType.ProbeStation150 Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If

        If g_HardwareUsed = SystemType.ProbeStation100 Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If

        ' Unlike the probe station types, this type also enables tabScanner. TrackerOpticScanner,
        ' DevKit_3, both signature analyzers and Omni1 do the same.
        If g_HardwareUsed = SystemType.TrackerScanner Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If

        If g_HardwareUsed = SystemType.TrackerOptic Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.TrackerOpticScanner Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.Tracker Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.DevKit_3 Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.AnalogSignatureAnalyzer Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.OpticalSignatureAnalyzer Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.ProbeStationMEP Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        If g_HardwareUsed = SystemType.Omni1 Then
          tabPreview.Enabled = True
          tabTracker.Enabled = True
          tabScanner.Enabled = True
          tabScanning.Enabled = True
          TitleInfo &= " – Tracker: " & strHardwareList(0) & "  Scanner: " & strHardwareList(1)
        End If
        End If



      End If

      '-----------------------------------------------------------------------------
      ' Enable external tabs and set titlebar information
      '-----------------------------------------------------------------------------
      If Not g_External Is Nothing Then

        ' The four external slots pair name index 0 to 3 with tabs TabExternal1 to tabExternal4. A
        ' tab is enabled only when its slot name is non-empty, a matching feature is licensed, and
        ' the instrument reports itself initialized. Each success also enables preview and
        ' scanning, even with no tracker, and appends "- <name> connected".
        If g_ExternalSystemNames(0) <> "" Then
          'bakup check
          If ((Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature()) Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
            ' GetInit is called with a one-based slot number, while g_ExternalSystemNames is
            ' zero-based. Slot name 0 pairs with GetInit(1).
            If g_External.GetInit(1) = True Then
              TabExternal1.Enabled = True
              tabPreview.Enabled = True
              tabScanning.Enabled = True
              TitleInfo &= " - " & g_ExternalSystemNames(0) & " connected"
            End If
          End If
        End If

        If g_ExternalSystemNames(1) <> "" Then
          ' Each slot accepts its own licensed features, and WorkstationSDK or Prototype unlocks
          ' every slot. Slot 4 below accepts only those two.
          If ((Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature()) Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
            If g_External.GetInit(2) = True Then
              TabExternal2.Enabled = True
              tabPreview.Enabled = True
              tabScanning.Enabled = True
              TitleInfo &= " - " & g_ExternalSystemNames(1) & " connected"
            End If
          End If
        End If

        If g_ExternalSystemNames(2) <> "" Then
          If ((Activation.GetNIScopeFeature()) Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
            If g_External.GetInit(3) = True Then
              TabExternal3.Enabled = True
              tabPreview.Enabled = True
              tabScanning.Enabled = True
              TitleInfo &= " - " & g_ExternalSystemNames(2) & " connected"
            End If
          End If
        End If
        If g_ExternalSystemNames(3) <> "" Then
          If (Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
            If g_External.GetInit(4) = True Then
              tabExternal4.Enabled = True
              tabPreview.Enabled = True
              tabScanning.Enabled = True
              TitleInfo &= " - " & g_ExternalSystemNames(3) & " connected"
            End If
          End If
        End If

      End If

      ' A prober alone enables the scanning tab but adds nothing to the title.
      If Not g_Prober Is Nothing Then
        tabScanning.Enabled = True
      End If

    Catch ex As Exception
      ' Reported without rethrowing, so the caller still receives a title.
      DisplayException(ex)
    End Try

    Return TitleInfo

  End Function

  ''' <summary>
  ''' Refreshes only the newly selected tab through UpdatePages(False, False) and records the
  ''' selection in m_PreviousTab. While a scan is running, the selection is forced back to the scan
  ''' tab (1) and the method exits before m_PreviousTab is updated.
  ''' </summary>
  Private Sub TabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs)

    Try

      'Check for interfering functions
      If g_ScanInProcess = True Then
        TabControl.SelectedIndex = peTabIndex.TabScanning
        Exit Sub
      End If

      'Stop any realtime clocks
      timerRealTime.Enabled = False
      ' Clearing the checkbox matters as well as stopping the timer. UpdatePages sets
      ' timerRealTime.Enabled from chkRealtime.Checked, so the tracker realtime stays off after
      ' any tab change until the user checks it again.
      chkRealtime.Checked = False
      TimerExternalImageRT.Enabled = False
      TimerExternalReadingRT.Enabled = False
      TimerExternalWaveformRT.Enabled = False
      chkExternal1ImageRT.Checked = False
      chkExternal1ReadingRT.Checked = False
      chkExternal1WaveRT.Checked = False

      'Select the proper tab
      If TabControl.SelectedIndex = peTabIndex.TabScanning Then
        ' The tab indexes match the cases in UpdatePages: 0 signatures, 1 scan, 2 components, 3
        ' tracker, 4 scanner, 5 preview, 6 to 9 external. On the scan tab, GoldDisk and
        ' GoldDiskUser put focus on the serial number only when it is empty, otherwise on the
        ' start-scan button. All other software types always focus the serial number.
        UpdatePages(False, False)
        If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then
          If txtSerialNumber.Text = "" Then txtSerialNumber.Focus() Else btnStartSCAN.Focus()
        Else
          txtSerialNumber.Focus()
        End If
      End If

      If TabControl.SelectedIndex = peTabIndex.TabPreview Then
        UpdatePages(False, False)
      End If

      If TabControl.SelectedIndex = peTabIndex.TabTracker Then
        UpdatePages(False, False)
        ' Moving between tracker and scanner skips reinitialization. For example, 0 then 3
        ' initializes, 3 then 4 does not, and 4 then 0 then 4 initializes again. UpdatePages runs
        ' before the init calls, so the foot switch timer is already enabled when they run.
        If m_PreviousTab <> peTabIndex.TabTracker And m_PreviousTab <> peTabIndex.TabScanner Then
          Call InitTracker()
          Call InitScanner()
        End If
      End If

      If TabControl.SelectedIndex = peTabIndex.TabScanner Then
        UpdatePages(False, False)
        If m_PreviousTab <> peTabIndex.TabTracker And m_PreviousTab <> peTabIndex.TabScanner Then
          Call InitTracker()
          Call InitScanner()
        End If
      End If

      ' Tabs 0 and 2 get no UpdatePages call from a tab change. They refresh only when UpdatePages
      ' is called elsewhere.
      If TabControl.SelectedIndex = 6 Or TabControl.SelectedIndex = 7 Or TabControl.SelectedIndex = 8 Or _
      TabControl.SelectedIndex = 9 Then
        UpdatePages(False, False)
      End If

      ' Recorded last, so the next change compares against the tab just fully handled.
      m_PreviousTab = TabControl.SelectedIndex

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Works in three modes. With bSigReset it only resets the signature tab and returns. With bAll
  ''' it refreshes every panel and button set. Otherwise it refreshes only the selected tab. bSetVRF
  ''' matters only on the bAll path, when a range exists under GoldDisk or GoldDiskUser software.
  ''' </summary>
  Public Sub UpdatePages(ByVal bAll As Boolean, ByVal bSigReset As Boolean, Optional ByVal bSetVRF As Boolean = True)

    ' Reused to point at whichever panel is being processed.
    Dim roControl As Panel = Nothing

    Try

      ' Process the signature tab and return
      If bSigReset = True Then
        ' The reset path returns before the foot switch timer is touched, so that timer keeps its
        ' current state.
        RefreshSignaturesTab(bSigReset)
        Exit Sub
      End If

      ' Switched off first; only the tracker and scanner branches below switch it back on.
      timerFootSwitch.Enabled = False

      ' Process the sig box and the DVM boxes
      If bAll = True Then

        ' Process the signature tab
        If g_Scan Is Nothing Then
          ' With no scan loaded, the signature panel is emptied and its buttons disabled. With a
          ' scan, the tab is refreshed and component data is loaded for g_Component, which must
          ' then be set.
          roControl = Me.panelSig
          roControl.Controls.Clear()
          EnableButtonsSig(False)
        Else
          RefreshSignaturesTab(bSigReset)
          Call GetTSComponentData(g_Component.GetId)
        End If

        ' Process the scanning tab
        roControl = Me.panelSigScanning
        ' Every signature panel is resized with the same 1, 1 arguments. The scan button is
        ' enabled only when a pin is selected.
        AdjustSignatureSize(roControl, 1, 1)
        If g_Pin Is Nothing Then
          EnableScanButtons(False)
        Else
          EnableScanButtons(True)
        End If

        ' Process the tracker tab sig
        roControl = Me.PanelSigTracker
        ' Follows the checkbox, which a tab change always clears.
        timerRealTime.Enabled = chkRealtime.Checked
        AdjustSignatureSize(roControl, 1, 1)

        ' Process the scanner tab sig
        roControl = Me.PanelSigScanner
        AdjustSignatureSize(roControl, 1, 1)

        ' Process the preview tab sig
        roControl = Me.panelSigPreview
        AdjustSignatureSize(roControl, 1, 1)
        If g_Range Is Nothing Then
          EnablePreviewButtons(False)
        Else
          EnablePreviewButtons(True)
        End If

        ' Process the external sig boxes
        AdjustExternalSize(Me.panelExternal1, Me.txtExternal1, Me.txtExternal1Hold, Me.lblExternal1Reading, Me.lblExternal1HoldReading)
        AdjustExternalSize(Me.panelExternal2, Me.txtExternal2, Me.txtExternal2Hold, Me.lblExternal2Reading, Me.lblExternal2HoldReading)
        AdjustExternalSize(Me.panelExternal3, Me.txtExternal3, Me.txtExternal3Hold, Me.lblExternal3Reading, Me.lblExternal3HoldReading)
        AdjustExternalSize(Me.panelExternal4, Me.txtExternal4, Me.txtExternal4Hold, Me.lblExternal4Reading, Me.lblExternal4HoldReading)

        ' In the bAll path the foot switch timer comes back on only when the tracker or scanner
        ' tab is the one currently selected.
        Select Case Me.TabControl.SelectedIndex
          Case 3 'Tracker
            timerFootSwitch.Enabled = True
          Case 4 'Scanner
            timerFootSwitch.Enabled = True
        End Select

        ' With a range, every range button on every tab is shown. Without one, only the tracker's
        ' two are hidden, and the external range buttons keep whatever visibility they had. The
        ' pin, component and sequence buttons below are only ever shown here, never hidden.
        If g_Range Is Nothing = False Then
          btnFromRange.Visible = True
          btnSetRange.Visible = True
          btnExternal1FromRange.Visible = True
          btnExternal1SetRange.Visible = True
          btnExternal2FromRange.Visible = True
          btnExternal2SetRange.Visible = True
          btnExternal3FromRange.Visible = True
          btnExternal3SetRange.Visible = True
          btnExternal4FromRange.Visible = True
          btnExternal4SetRange.Visible = True
          ' The component VRF is set only for GoldDisk or GoldDiskUser software, and only when the
          ' caller leaves bSetVRF at its default of True.
          If g_SoftwareType = SoftwareType.GoldDisk Or g_SoftwareType = SoftwareType.GoldDiskUser Then If bSetVRF = True Then Call SetComponentVRF()
        Else
          btnFromRange.Visible = False
          btnSetRange.Visible = False
        End If
        If g_Pin Is Nothing = False Then
          btnExternal2FromPin.Visible = True
          btnExternal2SetPin.Visible = True
        End If
        If g_Component Is Nothing = False Then
          btnFromComponent.Visible = True
          btnExternal2FromComp.Visible = True
          btnExternal2SetComp.Visible = True
        End If
        If g_Sequence Is Nothing = False Then
          btnExternal2FromSequence.Visible = True
          btnExternal2SetSequence.Visible = True
        End If
        ' Runs on every bAll refresh, and also when the scan tab alone is refreshed below.
        Call UpdateStimulusList()

      Else

        ' Process the individual sig boxes (tracker,scanner,etc) or DVM boxes
        Select Case Me.TabControl.SelectedIndex

          ' Mirrors the bAll signature handling, but skips the component data load.
          Case 0 'Signatures
            If g_Scan Is Nothing Then
              roControl = Me.panelSig
              roControl.Controls.Clear()
              EnableButtonsSig(False)
            Else
              RefreshSignaturesTab(False)
            End If

          Case 2 'Components
            ' Dereferences g_Component directly, so a component must be selected. Otherwise the
            ' exception is reported by the Catch and nothing else is refreshed.
            Call GetTSComponentData(g_Component.GetId)

          ' The scan button is enabled only when a pin is selected, after which the stimulus list
          ' is rebuilt.
          Case 1 'Scan
            roControl = Me.panelSigScanning
            AdjustSignatureSize(roControl, 1, 1)
            If g_Pin Is Nothing Then
              EnableScanButtons(False)
            Else
              EnableScanButtons(True)
            End If
            Call UpdateStimulusList()

          ' The tracker tab is the only per-tab branch that restarts the realtime timer. It also
          ' shows the range buttons, but never hides them.
          Case 3 'Tracker
            roControl = Me.PanelSigTracker
            timerFootSwitch.Enabled = True
            timerRealTime.Enabled = chkRealtime.Checked
            AdjustSignatureSize(roControl, 1, 1)
            If g_Range Is Nothing = False Then
              btnFromRange.Visible = True
              btnSetRange.Visible = True
            End If

          ' The scanner shares the foot switch timer with the tracker, and it shows the
          ' from-component button only when a component exists.
          Case 4 'Scanner
            roControl = Me.PanelSigScanner
            timerFootSwitch.Enabled = True
            AdjustSignatureSize(roControl, 1, 1)
            If g_Component Is Nothing = False Then btnFromComponent.Visible = True

          ' The preview controls are enabled only while a range is selected.
          Case 5 'Preview
            roControl = Me.panelSigPreview
            AdjustSignatureSize(roControl, 1, 1)
            If g_Range Is Nothing Then
              EnablePreviewButtons(False)
            Else
              EnablePreviewButtons(True)
            End If

          ' The external tabs are matched by name here, so each one gets its own button and panel
          ' handling whatever index it sits at. Only TabExternal2 offers pin, component and
          ' sequence buttons.
          Case 6, 7, 8, 9
            Select Case Me.TabControl.SelectedTab.Name
              Case "TabExternal1"
                If g_Range Is Nothing = False Then
                  btnExternal1FromRange.Visible = True
                  btnExternal1SetRange.Visible = True
                End If
                AdjustExternalSize(Me.panelExternal1, Me.txtExternal1, Me.txtExternal1Hold, Me.lblExternal1Reading, Me.lblExternal1HoldReading)
              Case "TabExternal2"
                If g_Range Is Nothing = False Then
                  btnExternal2FromRange.Visible = True
                  btnExternal2SetRange.Visible = True
                End If
                If g_Pin Is Nothing = False Then
                  btnExternal2FromPin.Visible = True
                  btnExternal2SetPin.Visible = True
                End If
                If g_Component Is Nothing = False Then
                  btnExternal2FromComp.Visible = True
                  btnExternal2SetComp.Visible = True
                End If
                If g_Sequence Is Nothing = False Then
                  btnExternal2FromSequence.Visible = True
                  btnExternal2SetSequence.Visible = True
                End If
                AdjustExternalSize(Me.panelExternal2, Me.txtExternal2, Me.txtExternal2Hold, Me.lblExternal2Reading, Me.lblExternal2HoldReading)
              Case "TabExternal3"
                If g_Range Is Nothing = False Then
                  btnExternal3FromRange.Visible = True
                  btnExternal3SetRange.Visible = True
                End If
                AdjustExternalSize(Me.panelExternal3, Me.txtExternal3, Me.txtExternal3Hold, Me.lblExternal3Reading, Me.lblExternal3HoldReading)
              Case "TabExternal4"
                If g_Range Is Nothing = False Then
                  btnExternal4FromRange.Visible = True
                  btnExternal4SetRange.Visible = True
                End If
                AdjustExternalSize(Me.panelExternal4, Me.txtExternal4, Me.txtExternal4Hold, Me.lblExternal4Reading, Me.lblExternal4HoldReading)
            End Select
        End Select
      End If

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' On reset it only reloads the signature, skipping the scan list rebuild and the scale change.
  ''' Otherwise it rebuilds the list, empties the panel, collapses both scroll bars, applies the
  ''' scale from the radio buttons, and then loads the signature.
  ''' </summary>
  Private Sub RefreshSignaturesTab(ByVal bReset As Boolean)
    ' This procedure will refresh the scale when the user clicks the scale radio buttons

    Dim iScale As Integer

    Try

      'Process a reset if necessary
      If bReset = True Then
        LoadSignature(bReset)
        Exit Sub
      End If
      BuildScanList()
      Me.panelSig.Controls.Clear()
      ' Setting Maximum down to Minimum leaves each bar with a zero-length range and pulls its
      ' Value back to Minimum before the new layout is built.
      Me.VBar.Maximum = Me.VBar.Minimum
      Me.HBar.Maximum = Me.HBar.Minimum
      ' Defaults to 1 when no radio is checked. Later checks override earlier ones, so with radio3
      ' checked the scale is 3.
      iScale = 1
      If Me.radio1.Checked = True Then iScale = 1
      If Me.radio2.Checked = True Then iScale = 2
      If Me.radio3.Checked = True Then iScale = 3
      If Me.radio4.Checked = True Then iScale = 4
      If Me.radio5.Checked = True Then iScale = 5

      SetSignatureScale(iScale)
      LoadSignature(bReset)

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Only the start-scan button is affected. Callers pass whether a pin is selected.
  ''' </summary>
  Private Sub EnableScanButtons(ByVal bEnabled As Boolean)
    ' This procedure will enable and disable the buttons on the form

    Try

      Me.btnStartSCAN.Enabled = bEnabled

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Callers pass whether a range is selected, which enables both the get-signature button and the
  ''' preview realtime checkbox.
  ''' </summary>
  Private Sub EnablePreviewButtons(ByVal bEnabled As Boolean)
    ' This procedure will enable and disable the buttons on the form

    Try

      Me.btnPreviewGetSignature.Enabled = bEnabled
      Me.chkPreviewRealtime.Enabled = bEnabled
    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Rebuilds the picture boxes in Sigs with the same handlers and menu. The loop runs from 0 to
  ''' NumOfSigs inclusive, so Sigs needs NumOfSigs + 1 elements. For example, NumOfSigs = 3 rebuilds
  ''' Sigs(0) through Sigs(3).
  ''' </summary>
  Private Sub CreateSigBox(ByVal NumOfSigs As Integer, ByVal Sigs() As StructSig)
    ' This procedure will create a picturebox

    Dim iSigs As Integer

    Try

      For iSigs = 0 To NumOfSigs
        ' Clear the references
        If Sigs(iSigs).sig Is Nothing = False Then
          ' The old box is disposed before its slot is reused, so each slot holds exactly one live
          ' box.
          Sigs(iSigs).sig.Dispose()
          Sigs(iSigs).sig = Nothing
        End If

        ' Recreate the sig box
        Sigs(iSigs).sig = New PictureBox
        ' Created hidden, with zero size, and not added to any container here. Sizing, placement
        ' and showing must happen elsewhere.
        Sigs(iSigs).sig.Height = 0
        Sigs(iSigs).sig.Width = 0
        Sigs(iSigs).sig.BorderStyle = BorderStyle.FixedSingle
        Sigs(iSigs).sig.Visible = False
        ' Both Tag and Name carry the array index, which links a box back to its Sigs entry.
        Sigs(iSigs).sig.Tag = iSigs
        ' Each AddHandler is preceded by a matching RemoveHandler, which keeps every handler
        ' attached exactly once per box.
        RemoveHandler Sigs(iSigs).sig.Paint, AddressOf Signature_Paint
        AddHandler Sigs(iSigs).sig.Paint, AddressOf Signature_Paint
        RemoveHandler Sigs(iSigs).sig.MouseLeave, AddressOf Signature_MouseLeave
        AddHandler Sigs(iSigs).sig.MouseLeave, AddressOf Signature_MouseLeave
        Sigs(iSigs).sig.Name = "Pic" & ConvertToString(iSigs)
        ' All boxes share the one SigContextMenu instance.
        Sigs(iSigs).sig.ContextMenu = Me.SigContextMenu
        RemoveHandler Sigs(iSigs).sig.MouseDown, AddressOf picSignature_MouseDown
        AddHandler Sigs(iSigs).sig.MouseDown, AddressOf picSignature_MouseDown
      Next

    Catch ex As Exception
      ' An exception stops the loop partway. Entries already rebuilt keep their new boxes, and
      ' later entries keep their old ones.
      DisplayException(ex)
    End Try

  End Sub

End Class

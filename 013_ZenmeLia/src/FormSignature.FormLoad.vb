Option Strict Off
Option Explicit On


Imports Scripting
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports MsChartLib
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports TrackerClass
Imports PowerReport.ModPrinter

Imports System.Drawing.Printing
Imports System.Threading
Imports AxDAQX
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows.Threading
Imports System.Drawing.Imaging
Imports System.Security
Imports VideoGrabberNET

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Assigns the hover text for each control through the form's ToolTip component, grouped by
    ''' tab. It is called from FormSignature_Load after InitSignaturePane. A second SetToolTip call
    ''' on the same control replaces the earlier text, so for a control set twice, the later text is
    ''' the one shown.
    ''' </summary>
    Private Sub LoadToolTips()

        ' Set up the ToolTip text for the Object.

        ToolTip.SetToolTip(Me.cboSwitchTracker, "Selects the mode of the Tracker Foot Switch")

        '*** Signatures Tab   
        ToolTip.SetToolTip(Me.btnSignatureTroublesheet, "Selects the Troublesheet tab with the current single selected scan loaded")
        ' The Signatures-tab buttons get text describing their action; this method never changes
        ' their Enabled or Visible state.
        ToolTip.SetToolTip(Me.btnPrint, "Displays the Print Signatures dialog")
        ToolTip.SetToolTip(Me.btnCopy, "Copy all currently viewed signatures to the clip board. These can be pasted in to applications like WordPad, Word etc. They cannot be pasted in to paint or notepad")
        ' The group box and each of its five radio buttons get the same text, so the same hint
        ' appears wherever the pointer rests inside the scale group.
        ToolTip.SetToolTip(Me.gbSigScale, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio5, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio4, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio3, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio2, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio1, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ' The hint mentions the <Merge> entry in the scan list, so it should be kept in step with
        ' whatever code fills lstScans.
        ToolTip.SetToolTip(Me.lstScans, "Allows multiple selection of the scans of the current component including <Merge> if any Min signatures exists")

        '*** Scanner Tab
        '1 -- Commands
        ToolTip.SetToolTip(Me.tabScanner, "Allows direct control the connected Scanner")
        ' Next and previous pin stepping on the Scanner tab; the common-pin and test-relay combos
        ' below describe the relays that are driven.
        ToolTip.SetToolTip(Me.btnNextSCNR, "Select the next pin")
        ToolTip.SetToolTip(Me.btnPreviousSCNR, "Select the previous pin")
        ToolTip.SetToolTip(Me.cboCommon1, "The select the common pin 1 to activate")
        ToolTip.SetToolTip(Me.cboCommon2, "Select the common pin 2 to activate")
        ToolTip.SetToolTip(Me.cboTestRelay, "Select the test pin number to activate")
        ToolTip.SetToolTip(Me.cboPackage, "Sets the component package that controls the order the pins are scanned")
        ToolTip.SetToolTip(Me.cboNumberOfPins, "Sets the number of pins of the component")
        ' Doubled quotes inside a Visual Basic string literal produce literal quote marks, so the
        ' hint shows "Continue" and "Stop" in quotes.
        ToolTip.SetToolTip(Me.chkScannerSOD, "When scanning after Scan Hold or in ALT mode, stops when the signatures of a pin fail. Stop button changes to ""Continue"". Unchecking sets the ""Continue"" button back to ""Stop"".")

        '2 -- Preview
        ToolTip.SetToolTip(Me.lblScanResults, "Displays the results of the scan in a large font. Displays ""PASSED"" or ""FAILED"" text when the scan is complete")

        '3 -- Controls
        ToolTip.SetToolTip(Me.btnFromComponent, "Updates  the Package and Number Of Pins from the Range currently selected in the Tree pane")

        '4 -- Scan Controls
        ToolTip.SetToolTip(Me.btnStore, "Scans the pins and temporarily stores all of the signatures of the Scan for comparison with future scans")
        ' The PROBE and MULTI conditions are only described here; the enabling is not done in this
        ' method.
        ToolTip.SetToolTip(Me.btnStop, "Stops a scan at the current pin. Disabled if Package type is PROBE or MULTI")
        ToolTip.SetToolTip(Me.btnScan, "Scans through all of the pins of the package based on the Tracker tab settings. Disabled if Package type is PROBE or MULTI. Shows both channels of each pin if Tracker tab Channel set to Alt")

        '*** Tracker Tab 
        '1. -- Commands Command buttons
        ToolTip.SetToolTip(Me.tabTracker, "Allows direct control the connected Tracker")
        ' The From and Set buttons work in opposite directions: From copies the tree pane's
        ' selected Range into the tab controls, and Set writes the tab values back into that
        ' Range.
        ToolTip.SetToolTip(Me.btnFromRange, "Updates  the Voltage, Resistance, Frequency and Tolerance from the Range currently selected in the Tree pane")
        ToolTip.SetToolTip(Me.btnSetRange, "Updates the Range currently selected in the Tree pane with the Voltage, Resistance, Frequency and Tolerance")

        ' 2. Preview
        ToolTip.SetToolTip(Me.btnClearTracker, "Clears temporary stored signature")
        ToolTip.SetToolTip(Me.btnStoreTracker, "Temporarily stores the current signature for comparison to future signatures")
        ' This hint says the Alt setting also changes Scanner-tab scanning, which matches the
        ' btnScan hint above. Keep the two texts consistent if the behaviour changes.
        ToolTip.SetToolTip(Me.chkTrackerAlt, "When checked causes the Tracker to switch back and forth between Channel A and Channel B. Also affects scanning on the Scanner tab")

        '4 Controls
        '1'
        ToolTip.SetToolTip(Me.cboTolerance, "Sets signature comparison tolerance")
        ' Tracker control hints for channel, real-time update and filter; the filter hint ties
        ' availability to the Med1 and Med2 resistance ranges.
        ToolTip.SetToolTip(Me.cboChannel, "Selects the channel of the Tracker")
        ToolTip.SetToolTip(Me.chkRealtime, "When checked constantly updates the signature. When unchecked the signature is updated when a setting changes")
        ToolTip.SetToolTip(Me.chkFilter, "Filters the signature to remove oscillations. Only available with Med1 and Med2 resistance ranges")
        '2'
        ToolTip.SetToolTip(Me.cboPulseDC, "Sets the mode of the Pulse Generator")
        ' The pulse generator hints cover mode, level and the ON percentage (duty) of the signal.
        ToolTip.SetToolTip(Me.cboPulseLevel, "Sets the level of the Pulse Generator")
        ToolTip.SetToolTip(Me.cboPulseWidth, "Sets the percentage that the Pulse Generator signal is ON")
        ' Resistance, frequency and voltage are the range settings that btnFromRange and
        ' btnSetRange exchange with the tree pane.
        ToolTip.SetToolTip(Me.cboResistance, "The resistance setting of the range")
        ToolTip.SetToolTip(Me.cboFrequency, "The frequency setting of the range")
        ToolTip.SetToolTip(Me.cboVoltage, "The voltage setting of the range")

        '*** Troublesheet Tab      
        ToolTip.SetToolTip(Me.tabTroublesheet, "Displays the signatures of the troublesheet of the currently selected scan on the Tree pane Scans tab")
        ' btnTSScanList is given text again at the end of this block, and that later text is the
        ' one that stays in effect.
        ToolTip.SetToolTip(Me.btnTSScanList, "Creates a scan list of the Component/Nets in the list")
        ' The four troublesheet lists are all described as being in difference order, which is the
        ' order that btnPrevious and btnNext step through.
        ToolTip.SetToolTip(Me.lstFailedItems, "Sequence components/nets that failed in difference order.")
        ToolTip.SetToolTip(Me.lstRemovedItems, "Sequence components/nets that have been removed in difference order.")
        ToolTip.SetToolTip(Me.lstPassedItems, "Sequence components/nets that passed in difference order.")
        ToolTip.SetToolTip(Me.lstNoRefItems, "Sequence components/nets that did not have a reference or merge to compare against.")
        ' One button toggles in both directions: it removes a failed item or restores a removed
        ' one.
        ToolTip.SetToolTip(Me.btnRemoveTS, "Removes the selected failed component/net or unremoves the selected removed component/net from the troublesheet")
        ToolTip.SetToolTip(Me.btnSetCompareTS, "Sets the scan to be used in comparisons (Reference checked on Tree Scans tab)). Sets the Component Scan as a Reference for each component scanned.")
        ' The hint states the enable rules for the merge button, but those rules are applied
        ' elsewhere, not here.
        ToolTip.SetToolTip(Me.btnMergeTS, "Sets the scan to be used in merged signature and performs the merge. The button is disabled until scan complete and is disabled after clicking")
        ToolTip.SetToolTip(Me.btnDeleteTS, "After a warning deletes the troublesheet scan and all of its signatures")
        ToolTip.SetToolTip(Me.btnCopyTS, "Copy all currently viewed signatures to the clip board")
        ToolTip.SetToolTip(Me.btnPrintTS, "Displays the Troublesheet Report dialog")
        ' Re-running the comparison is what picks up a reference or tolerance change, since the
        ' hint ties the update to those two inputs.
        ToolTip.SetToolTip(Me.btnUpdateTS, "Compares all of the signatures again in case reference or tolerance changes")
        ToolTip.SetToolTip(Me.btnTSScanList, "Creates a scan list of the Component/Nets in the selected list")

        ' The same shared scale hint as on the Signatures tab, applied to the troublesheet's own
        ' group box and radio buttons.
        ToolTip.SetToolTip(Me.gbTSScale, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio5TS, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio4TS, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio3TS, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio2TS, "Sets the minimum number of signature boxes displayed both horizontal and vertical")
        ToolTip.SetToolTip(Me.radio1TS, "Sets the minimum number of signature boxes displayed both horizontal and vertical")

        ' Store, summary and navigation hints; Previous and Next cross the boundaries between the
        ' Failed, Removed and Passed lists.
        ToolTip.SetToolTip(Me.btnStoreTS, "Displays the Store Troublesheet dialog")
        ToolTip.SetToolTip(Me.btnSummaryTS, "Displays number of components/nets scanned, number passed, number failed, number removed and shows the components/nets not scanned")
        ToolTip.SetToolTip(Me.btnPrevious, "Changes to the previous component/net in difference order. Spans the Failed, Removed and Passed list boxes")
        ToolTip.SetToolTip(Me.btnNext, "Changes to the next component/net in difference order. Spans the Failed, Removed and Passed list boxes")

        '*** Scanning Tab
        ToolTip.SetToolTip(Me.tabScanning, "Scans the pins of the currently selected component/net on the Tree pane Components/Nets tab")

        ' cboStimulus is made visible in InitSignaturePane, so this hint is always reachable once
        ' the pane is set up.
        ToolTip.SetToolTip(Me.cboStimulus, "Select the Stimulus to be applied during scanning")
        ' The hint says the check state is saved in the registry, so it persists across sessions.
        ToolTip.SetToolTip(Me.chkScanList, "Checking displays the sequence Instructions dialog when Start is clicked to allow selection of a Scan list for scanning. Setting saved in the registry")
        ToolTip.SetToolTip(Me.chkScanContinuous, "Scans continuously until stopped or Stops On Failure if checked.")
        ToolTip.SetToolTip(Me.chkStopOnFailureSCAN, "The scan stops if a failure is detected")
        ToolTip.SetToolTip(Me.chkScanSequence, "Checking scans all of the Components/Nets of the sequence even if Sequence tab is not selected.")

        ' Scan counters and timers are display boxes; Remaining is described as Estimated minus
        ' Elapsed.
        ToolTip.SetToolTip(Me.txtScanPasses, "Displays the number of times the components/net or Sequence has been scanned, if Continuous is checked.")
        ToolTip.SetToolTip(Me.txtCounterSCAN, "Displays the number of components/net being scanned.")
        ToolTip.SetToolTip(Me.txtCountSCAN, "Displays the number of components/nets to be scanned. Component sets this to 1")
        ToolTip.SetToolTip(Me.txtStartSCAN, "Displays the time the scan was started")
        ToolTip.SetToolTip(Me.txtElapsedSCAN, "Displays the amount of time the scan has been running. The counting stops if the scan is stopped. It continues counting when the scan is continued")
        ' The estimate is described as depending on the range count, the hardware and the
        ' connection type.
        ToolTip.SetToolTip(Me.txtEstimatedSCAN, "Displays the calculated time to perform the scan. Based on the number of ranges, the hardware selected and the connection type")
        ToolTip.SetToolTip(Me.txtRemainingSCAN, "Displays the Estimated time subtracted by the Elapsed time")
        ToolTip.SetToolTip(Me.txtOperator, "The  operator preforming the scan")
        ' The results label shows one of five completion texts, while the Scanner tab's
        ' lblScanResults shows only PASSED or FAILED.
        ToolTip.SetToolTip(Me.lblResults, "Displays the results of the scan in a large font. Displays ""NO REF"", ""PASSED"", ""FAILED"", ""STOP"" or ""CANCEL"" text when the scan is complete")
        ToolTip.SetToolTip(Me.txtSerialNumber, "The serial number of the board being scanned")

        ' Start picks a sequence scan or a component/net scan depending on which tree tab is
        ' selected.
        ToolTip.SetToolTip(Me.btnStartSCAN, "Starts a Sequence scan if the Tree Sequence tab is selected. Starts a Component/Net scan if the Tree Component/Net, Pin or Range tab is selected")
        ToolTip.SetToolTip(Me.btnTroublesheetSCAN, "Changes to the Troublesheet tab and selects the current scan in the Scan grid")
        ' Continue and Stop are described as mutually dependent on scan state: Continue only after
        ' a stop, and Stop only while a scan runs.
        ToolTip.SetToolTip(Me.btnContinueSCAN, "Continues a scan that has been stopped. Disabled unless a scan has been stopped")
        ToolTip.SetToolTip(Me.btnStopSCAN, "Stops a currently running scan. Disabled unless a scan is in process")

        ' Preview-tab hints; the preview also shows signatures during Teach Height.
        ToolTip.SetToolTip(Me.tabPreview, "Displays a signature from the hardware for the currently selected e Tree pane Range, also displays signatures during Teach Height")
        ToolTip.SetToolTip(Me.chkPreviewRealtime, "Continuously updates the signature based on current tree selections")
        ToolTip.SetToolTip(Me.btnPreviewGetSignature, "Update the signature based on current tree selections")

        '*** Tab Controls pane
        ToolTip.SetToolTip(Me.btnExternal1FromSequence, "Get the settings from the range selected in the Tree Pane")
        ' Each external tab has From/Set pairs at Sequence, Component, Pin and Range level, all
        ' with the same texts.
        ToolTip.SetToolTip(Me.btnExternal1SetSequence, "Update the range selected in the Tree Pane with these settings")

        ToolTip.SetToolTip(Me.btnExternal1FromComp, "Get the settings from the range selected in the Tree Pane")
        ToolTip.SetToolTip(Me.btnExternal1SetComp, "Update the range selected in the Tree Pane with these settings")

        ' At pin level, Set is registered before From, which only affects the order of these calls
        ' and not the result.
        ToolTip.SetToolTip(Me.btnExternal1SetPin, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal1FromPin, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal1SetRange, "Update the range selected in the Tree Pane with these settings")
        ' The external tab reuses the Scanner tab's common-pin text for its selection combo.
        ToolTip.SetToolTip(Me.cboExternal1Selection0, "The select the common pin 1 to activate")
        ToolTip.SetToolTip(Me.btnExternal1FromRange, "Get the settings from the range selected in the Tree Pane")

        'Signature and Waveforn
        ToolTip.SetToolTip(Me.btnExternal1HoldImage, "Display the current image as the reference image")
        ' Hold buttons freeze the current image, waveform or reading as a reference for comparison
        ' on the same tab.
        ToolTip.SetToolTip(Me.btnExternal1HoldWave, "Display the current waveform as the reference waveform")
        ToolTip.SetToolTip(Me.btnExternal1HoldReading, "Display the current reading in the Hold Reading text box")

        ' The second external tab additionally has per-level selection combos that reuse the
        ' test-pin hint.
        ToolTip.SetToolTip(Me.btnExternal2SetSequence, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.cboExternal2SequenceSelection1, "Select the test pin number to activate")
        ToolTip.SetToolTip(Me.btnExternal2FromSequence, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal2SetComp, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.cboExternal2CompSelection1, "Select the test pin number to activate")
        ToolTip.SetToolTip(Me.btnExternal2FromComp, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal2SetPin, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.cboExternal2PinSelection1, "Select the test pin number to activate")
        ToolTip.SetToolTip(Me.btnExternal2FromPin, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal2SetRange, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal2FromRange, "Get the settings from the range selected in the Tree Pane")

        'Signature and Waveforn
        ToolTip.SetToolTip(Me.btnExternal2HoldImage, "Display the current image as the reference image")
        ' External tab 2 Hold button hints, matching those on tab 1.
        ToolTip.SetToolTip(Me.btnExternal2HoldWave, "Display the current waveform as the reference waveform")
        ToolTip.SetToolTip(Me.btnExternal2HoldReading, "Display the current reading in the Hold Reading text box")

        ToolTip.SetToolTip(Me.btnExternal3FromSequence, "Get the settings from the range selected in the Tree Pane")
        ' External tab 3 has no selection-combo hints, only the From/Set pairs and the Hold
        ' buttons.
        ToolTip.SetToolTip(Me.btnExternal3SetSequence, "Update the range selected in the Tree Pane with these settings")

        ToolTip.SetToolTip(Me.btnExternal3FromComp, "Get the settings from the range selected in the Tree Pane")
        ToolTip.SetToolTip(Me.btnExternal3SetComp, "Update the range selected in the Tree Pane with these settings")

        ToolTip.SetToolTip(Me.btnExternal3SetPin, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal3FromPin, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal3SetRange, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal3FromRange, "Get the settings from the range selected in the Tree Pane")

        'Signature and Waveforn
        ToolTip.SetToolTip(Me.btnExternal3HoldImage, "Display the current image as the reference image")
        ' External tab 3 Hold button hints.
        ToolTip.SetToolTip(Me.btnExternal3HoldWave, "Display the current waveform as the reference waveform")
        ToolTip.SetToolTip(Me.btnExternal3HoldReading, "Display the current reading in the Hold Reading text box")


        ' External tab 4 follows the same layout as tab 3.
        ToolTip.SetToolTip(Me.btnExternal4FromSequence, "Get the settings from the range selected in the Tree Pane")
        ToolTip.SetToolTip(Me.btnExternal4SetSequence, "Update the range selected in the Tree Pane with these settings")

        ToolTip.SetToolTip(Me.btnExternal4FromComp, "Get the settings from the range selected in the Tree Pane")
        ToolTip.SetToolTip(Me.btnExternal4SetComp, "Update the range selected in the Tree Pane with these settings")

        ToolTip.SetToolTip(Me.btnExternal4SetPin, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal4FromPin, "Get the settings from the range selected in the Tree Pane")

        ToolTip.SetToolTip(Me.btnExternal4SetRange, "Update the range selected in the Tree Pane with these settings")
        ToolTip.SetToolTip(Me.btnExternal4FromRange, "Get the settings from the range selected in the Tree Pane")

        'Signature and Waveforn
        ToolTip.SetToolTip(Me.btnExternal4HoldImage, "Display the current image as the reference image")
        ' External tab 4 Hold button hints; these are the last hints set.
        ToolTip.SetToolTip(Me.btnExternal4HoldWave, "Display the current waveform as the reference waveform")
        ToolTip.SetToolTip(Me.btnExternal4HoldReading, "Display the current reading in the Hold Reading text box")

    End Sub

    ''' <summary>
    ''' Ends scanning and then releases the pens, images, bitmaps, tables and waveform data the form
    ''' holds. Disposable objects are disposed, and the rest only have their references cleared.
    ''' </summary>
    Private Sub FormSignature_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both flags are raised before the wait, so code that polls them during the wait below
        ' sees the request to end.
        m_CancelScanning = True
        m_StopScanning = True

        ' b_Wait drops to False either when m_ComponentScanning is False or when the time limit
        ' passes.
        Dim b_Wait As Boolean = True


        ' Counts seconds, because every pass sleeps 1000 ms. The condition is checked at the
        ' bottom, so at least one pass and one sleep always happen, even when no scan is running.
        Dim dbl_Elapsed As Double = 0
        Do
            If m_ComponentScanning = False Then b_Wait = False
            ' Trace of the limit: the check sees values 0 through 16, and at 16 it is above 15.
            ' That pass still sleeps, so a scan that never stops delays closing by about 17
            ' seconds.
            If dbl_Elapsed > 15 Then b_Wait = False
            ' The sleep runs on the form's thread inside FormClosing, so the window does not
            ' repaint or handle input while waiting.
            Thread.Sleep(1000)
            dbl_Elapsed += 1

        Loop While b_Wait

        ' These four pens are the ones InitSignaturePane creates when they are Nothing.
        If (Not m_PenStoredSig Is Nothing) Then m_PenStoredSig.Dispose()

        If (Not m_PenCurrentSig Is Nothing) Then m_PenCurrentSig.Dispose()
        If (Not m_PenHardwareSig Is Nothing) Then m_PenHardwareSig.Dispose()
        If (Not m_PenGraticule Is Nothing) Then m_PenGraticule.Dispose()
        ' Lists and signature collections are not disposed, only released by setting the field to
        ' Nothing.
        If (Not m_lstSignatures Is Nothing) Then
            m_lstSignatures = Nothing
        End If
        If (Not m_SigH Is Nothing) Then
            m_SigH = Nothing
        End If
        If (Not m_SigV Is Nothing) Then
            m_SigV = Nothing
        End If
        ' m_CurrentSig is disposed rather than cleared, unlike the collections around it.
        If (Not m_CurrentSig Is Nothing) Then m_CurrentSig.Dispose()
        If (Not m_List Is Nothing) Then
            m_List = Nothing
        End If
        If (Not m_Signatures Is Nothing) Then
            m_Signatures = Nothing
        End If
        If (Not m_SigsTS Is Nothing) Then
            m_SigsTS = Nothing
        End If

        ' Only the stored tracker array is cleared here; m_TrackerSigData and m_PreviewSigData are
        ' handled by InitSignatureData.
        If (Not m_StoredTrackerSigData Is Nothing) Then
            m_StoredTrackerSigData = Nothing
        End If

        ' Scan and preview images and the three data tables are disposable, so they are disposed.
        If Not m_ScanImage Is Nothing Then m_ScanImage.Dispose()
        If Not m_PreviewImage Is Nothing Then m_PreviewImage.Dispose()

        If Not m_dtCurrentScan Is Nothing Then m_dtCurrentScan.Dispose()
        If Not m_dtStoredScan Is Nothing Then m_dtStoredScan.Dispose()
        If Not m_dtStoredScanSig Is Nothing Then m_dtStoredScanSig.Dispose()

        ' Live and held waveform data for the four external tabs are only dereferenced.
        If (Not m_External1Waveform Is Nothing) Then
            m_External1Waveform = Nothing
        End If
        If (Not m_External2Waveform Is Nothing) Then
            m_External2Waveform = Nothing
        End If
        If (Not m_External3Waveform Is Nothing) Then
            m_External3Waveform = Nothing
        End If
        If (Not m_External4Waveform Is Nothing) Then
            m_External4Waveform = Nothing
        End If

        If (Not m_External1HoldWaveform Is Nothing) Then
            m_External1HoldWaveform = Nothing
        End If
        If (Not m_External2HoldWaveform Is Nothing) Then
            m_External2HoldWaveform = Nothing
        End If
        If (Not m_External3HoldWaveform Is Nothing) Then
            m_External3HoldWaveform = Nothing
        End If
        If (Not m_External4HoldWaveform Is Nothing) Then
            m_External4HoldWaveform = Nothing
        End If

        ' Waveform bitmaps, live images and held images for each external tab are disposed.
        If (Not m_External1WaveformBitmap Is Nothing) Then m_External1WaveformBitmap.Dispose()
        If (Not m_External2WaveformBitmap Is Nothing) Then m_External2WaveformBitmap.Dispose()
        If (Not m_External3WaveformBitmap Is Nothing) Then m_External3WaveformBitmap.Dispose()
        If (Not m_External4WaveformBitmap Is Nothing) Then m_External4WaveformBitmap.Dispose()

        If (Not m_External1Image Is Nothing) Then m_External1Image.Dispose()
        If (Not m_External2Image Is Nothing) Then m_External2Image.Dispose()
        If (Not m_External3Image Is Nothing) Then m_External3Image.Dispose()
        If (Not m_External4Image Is Nothing) Then m_External4Image.Dispose()

        If (Not m_External1HoldImage Is Nothing) Then m_External1HoldImage.Dispose()
        If (Not m_External2HoldImage Is Nothing) Then m_External2HoldImage.Dispose()
        If (Not m_External3HoldImage Is Nothing) Then m_External3HoldImage.Dispose()
        If (Not m_External4HoldImage Is Nothing) Then m_External4HoldImage.Dispose()

        ' The shared external waveform is cleared, and the shared external image is disposed.
        If (Not m_ExternalWaveform Is Nothing) Then
            m_ExternalWaveform = Nothing
        End If
        If (Not m_ExternalImage Is Nothing) Then
            m_ExternalImage.Dispose()
        End If

        ' scStimulus is only dereferenced, not disposed.
        If (Not scStimulus Is Nothing) Then
            scStimulus = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The pane is built first so that the tab pages and their controls are in place before any
    ''' hints are set.
    ''' </summary>
    Private Sub FormSignature_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitSignaturePane()
        LoadToolTips()
        Return
    End Sub
    ''' <summary>
    ''' Builds pens and colours from the options, reads the range mode, and then rebuilds the tab
    ''' strip in a fixed order. It also creates the signature boxes, runs each tab's Init routine
    ''' and hooks tab switching. Because it is public it can run again, so each step is written to
    ''' be repeatable.
    ''' </summary>
    Public Sub InitSignaturePane()
        Try


            ' Pens are created only once. Color.FromArgb(0) is a transparent placeholder that the
            ' next block replaces on every call.
            If (m_PenStoredSig Is Nothing) Then m_PenStoredSig = New Pen(Color.FromArgb(0))
            If (m_PenCurrentSig Is Nothing) Then m_PenCurrentSig = New Pen(Color.FromArgb(0))
            If (m_PenHardwareSig Is Nothing) Then m_PenHardwareSig = New Pen(Color.FromArgb(0))
            If (m_PenGraticule Is Nothing) Then m_PenGraticule = New Pen(Color.FromArgb(0))

            ' g_OptColor slots map as follows: 0 stored, 1 current, 2 hardware, 3 graticule, 4
            ' background. Each value is taken as a packed 32-bit ARGB integer, so &HFFFF0000 gives
            ' opaque red, while &H00FF0000 has zero alpha and draws nothing.
            m_PenStoredSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(0)))
            m_PenCurrentSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(1)))
            m_PenHardwareSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(2)))
            m_PenGraticule.Color = Color.FromArgb(ConvertToInteger(g_OptColor(3)))
            m_SigBackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))

            ' Resets the remembered previous tab to index 0 on every initialisation.
            m_PreviousTab = peTabIndex.TabSignature

            m_RangeMode = False
            ' An empty registry value leaves range mode off. Otherwise it turns on only when the
            ' text converts to True, and any other value keeps it False.
            If (g_OptSignature(8) = "") Then      'Rangemode from registry
            Else
                If (ConvertToBoolean(g_OptSignature(8)) = True) Then
                    m_RangeMode = True
                End If
            End If

            ' The stimulus label and combo are forced visible on every initialisation.
            lblStimulus.Visible = True
            cboStimulus.Visible = True


            ' Load the controls on the tabs into a tab object
            If (TabControl Is Nothing = False) Then
                ' When TabControl is Nothing, everything from here to the handler hookup is
                ' skipped, including m_FormLoaded and all the Init routines. Each page is removed
                ' first so that re-adding cannot duplicate it, and removing a control that is not
                ' in the collection has no effect.
                TabControl.Controls.Remove(tabSignature)
                TabControl.Controls.Remove(tabTroublesheet)
                TabControl.Controls.Remove(tabTracker)
                TabControl.Controls.Remove(tabScanner)
                TabControl.Controls.Remove(tabScanning)
                TabControl.Controls.Remove(tabPreview)

                TabControl.Controls.Remove(TabExternal1)
                TabControl.Controls.Remove(TabExternal2)
                TabControl.Controls.Remove(TabExternal3)
                TabControl.Controls.Remove(tabExternal4)

                ' The add order sets the tab order: Signature, Scanning, Troublesheet, Tracker,
                ' Scanner, Preview, then any external tabs in slots 1 to 4.
                TabControl.Controls.Add(tabSignature)
                TabControl.Controls.Add(tabScanning)
                TabControl.Controls.Add(tabTroublesheet)
                TabControl.Controls.Add(tabTracker)
                TabControl.Controls.Add(tabScanner)
                TabControl.Controls.Add(tabPreview)

                ' An external tab is added only when its name slot is non-empty and its feature
                ' test passes. The tab caption is taken from that name.
                If g_ExternalSystemNames(0) <> "" Then
                    ' Visual Basic Or does not short-circuit, so every feature function here is
                    ' called even when an earlier one returns True.
                    If (GetNFSAFeature() Or GetAccessRFFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then 'NFSA + RFPLIC + WorkstationSDK
                        TabControl.TabPages.Add(TabExternal1)
                        TabExternal1.Text = g_ExternalSystemNames(0)
                    End If
                End If

                If g_ExternalSystemNames(1) <> "" Then
                    ' And binds tighter than Or, so the SDK feature counts only when the name is
                    ' neither "L3 Scope" nor "EME". For example, with name "EME" and only the SDK
                    ' feature, the And part is False and no tab is added; with the EME feature the
                    ' tab is added.
                    If (GetL3ScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() And (g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") Or GetPrototypeFeature()) Then
                        TabControl.TabPages.Add(TabExternal2)
                        TabExternal2.Text = g_ExternalSystemNames(1)
                    End If
                End If

                If g_ExternalSystemNames(2) <> "" Then
                    ' External slot 3 needs its own scope feature, the SDK feature or the
                    ' prototype feature.
                    If (GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then 'NISCOPE/NILSA
                        TabControl.TabPages.Add(TabExternal3)
                        TabExternal3.Text = g_ExternalSystemNames(2)
                    End If
                End If

                If g_ExternalSystemNames(3) <> "" Then
                    ' Slot 4 has no instrument-specific feature and needs only the SDK or
                    ' prototype feature.
                    If (GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then
                        TabControl.TabPages.Add(tabExternal4)
                        tabExternal4.Text = g_ExternalSystemNames(3)
                    End If
                End If

                ' Set before the signature boxes and Init routines run, so any of them that test
                ' it already see True.
                m_FormLoaded = True

                ' Both the signatures grid and the troublesheet grid are sized from the same
                ' m_SigLimit.
                CreateSigBox(m_SigLimit, m_Signatures)
                CreateSigBox(m_SigLimit, m_SigsTS)

                ' Each tab's own initialisation runs after the pages are in place and the boxes
                ' exist.
                InitSignature()
                InitTroublesheet()
                InitTracker()
                InitScanner()
                InitScanning()
                InitPreview()
                InitExternal()

                ' Runs after every Init call, so the disabled troublesheet buttons take effect on
                ' top of whatever those calls set.
                TSEnableButtons(False)

                ' Removing before adding keeps exactly one subscription when this method runs more
                ' than once. Removing a handler that is not attached does nothing.
                RemoveHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
                AddHandler TabControl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
            End If
        Catch ex As Exception
            ' A failure skips every remaining step, so an exception in a later Init can leave
            ' m_FormLoaded True with the following tabs uninitialised.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Either releases or freshly allocates the three signature point arrays together, so they
    ''' always share the same state.
    ''' </summary>
    Public Sub InitSignatureData(ByVal SetToNothing As Boolean)
        Try
            ' Erase sets each array to Nothing, so readers must handle a missing array after this
            ' branch.
            If SetToNothing = True Then
                Erase m_TrackerSigData
                Erase m_StoredTrackerSigData
                Erase m_PreviewSigData
            Else
                ' ReDim with upper bound 199 gives 200 elements (0 to 199). Without Preserve, any
                ' previous data is discarded and every element returns to its default value.
                ReDim m_TrackerSigData(199)
                ReDim m_StoredTrackerSigData(199)
                ReDim m_PreviewSigData(199)
            End If
        Catch ex As Exception
            ' Exceptions are reported, not rethrown, so callers cannot tell whether the arrays
            ' were changed.
            DisplayException(ex)
        End Try
    End Sub
End Class

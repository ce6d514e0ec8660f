Imports System.Data.OleDb

Imports ZenmeLia.ModEnums

Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the selected lst1 entries, loads the matching component and pin rows, and calls
    ''' ProcessPin for each chosen pin, updating the status text as it goes.
    ''' </summary>
    Private Sub ProcessUpdates()
        ' Starts as Nothing so the test after the component query can stop the run when no single
        ' row has been taken yet.
        Dim rowComponent As DataRow = Nothing
        Dim rowPin As DataRow
        Dim dtComponent As DataTable
        Dim dtPin As DataTable
        Dim lstItem As ListItem
        Dim sText As String
        Dim sPinNumber As String
        Dim sSql As String


        ' Any exception goes to DisplayException, and the remaining selected items are not
        ' processed.
        Try
            If mbGroup Then
                If mbComponent Then                                                                 'All components
                    For Each lstItem In lst1.SelectedItems                                          'Cycle throuh all components for the group
                        g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text, False)               'Display the name
                        ' Filters on the ItemData id and the current sequence, so one row is
                        ' expected per selected component.
                        sSql = "SELECT * FROM Components WHERE CompNetId = " & ConvertToString(lstItem.ItemData) & " AND SeqId = " & g_Sequence.GetId()
                        dtComponent = New DataTable
                        Call g_Component.ExecuteQuery(sSql, dtComponent)
                        If dtComponent Is Nothing Then
                            Exit Sub
                        End If
                        ' A row is taken only when exactly one comes back; zero or several rows
                        ' clear rowComponent.
                        If dtComponent.Rows.Count = 1 Then
                            rowComponent = dtComponent.Rows(0)                                      'Fill the comp record
                        Else
                            rowComponent = Nothing
                        End If
                        If rowComponent Is Nothing Then
                            Exit Sub
                        End If
                        ' Deletion happens once per component, before its pins are processed.
                        If chkRanges.Checked Then
                            Call DeleteScans(ConvertToString(ConvertToLong(rowComponent("CompNetId"))))        'Delete all scans for the sequence
                        End If
                        ' Loads every pin of the component; lst2 narrows them below.
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(ConvertToLong(rowComponent("CompNetId")))     'Get all the pins for this component
                        dtPin = New DataTable
                        Call g_Component.ExecuteQuery(sSql, dtPin)
                        If dtPin Is Nothing Then
                            Exit Sub
                        End If

                        ' Each pin row is compared, as a string, against every selected pin
                        ' number. With "1" and "3" selected, only the rows whose PinNumber is "1"
                        ' or "3" are processed.
                        For Each rowPin In dtPin.Rows
                            For Each sPinNumber In lst2.SelectedItems                               'Cycle thru the selected pin numbers
                                If ConvertToString(rowPin("PinNumber")) = sPinNumber Then           'If this is one of them
                                    g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ")", False)     'Update the status bar
                                    ' Packages "DIP 2X" and "SIP 2X" pass False to ProcessPin and
                                    ' every other package passes True.
                                    If ConvertToString(rowComponent("Package")) = "DIP 2X" Or ConvertToString(rowComponent("Package")) = "SIP 2X" Then
                                        Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), False)         'Checks this pin
                                    Else
                                        Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)          'Checks this pin
                                    End If
                                End If
                            Next
                        Next
                        ' Reached only when a component finishes normally; an Exit Sub above skips
                        ' both Dispose calls.
                        dtPin.Dispose()
                        dtComponent.Dispose()
                    Next
                Else                                                                        'All Tips Type
                    ' Same lookup as the component path, but the pins are chosen by position
                    ' rather than by number.
                    For Each lstItem In lst1.SelectedItems                                  'Cycle throuh all components for the group
                        g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text, False)       'Display the name
                        sSql = "SELECT * FROM Components WHERE CompNetId = " & ConvertToString(lstItem.ItemData) & " AND SeqId = " & g_Sequence.GetId()
                        dtComponent = New DataTable
                        Call g_Component.ExecuteQuery(sSql, dtComponent)
                        If dtComponent Is Nothing Then
                            Exit Sub
                        End If
                        If dtComponent.Rows.Count = 1 Then
                            rowComponent = dtComponent.Rows(0)                          'Fill the comp record
                        Else
                            rowComponent = Nothing
                        End If
                        If rowComponent Is Nothing Then
                            Exit Sub
                        End If
                        If chkRanges.Checked Then
                            Call DeleteScans(ConvertToString(ConvertToLong(rowComponent("CompNetId"))))                'Delete all scans for the sequence
                        End If
                        sSql = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(ConvertToLong(rowComponent("CompNetId")))     'Get all the pins for this component
                        dtPin = New DataTable
                        Call g_Component.ExecuteQuery(sSql, dtPin)
                        If dtPin Is Nothing Then
                            Exit Sub
                        End If

                        ' Every pin in this path passes True to ProcessPin, whatever the package.
                        For Each rowPin In dtPin.Rows
                            ' Runs for every pin row, including rows the Select then skips, so the
                            ' component name is shown between processed pins.
                            g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text, False)       'Display the name
                            ' Index 0 takes all pins, 1 the TopPin, 2 the BottomPin and 3 both.
                            ' With TopPin "1" and BottomPin "14", index 3 processes only those two
                            ' pins. Any other index processes nothing.
                            Select Case lst2.SelectedIndex

                                Case 0                                                                               'All Pins
                                    g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ")", False)
                                    Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)   'Checks this pin

                                Case 1                                                                              'TOP pin only
                                    If ConvertToString(rowPin("PinNumber")) = ConvertToString(rowComponent("TopPin")) Then
                                        g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ")", False)
                                        Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)      'Checks this pin
                                    End If

                                Case 2                                                                              'BOTTOM pin only
                                    If ConvertToString(rowPin("PinNumber")) = ConvertToString(rowComponent("BottomPin")) Then
                                        g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ")", False)
                                        Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)      'Checks this pin
                                    End If

                                Case 3                                                                              'TOP and BOTTOM pin only
                                    If ConvertToString(rowPin("PinNumber")) = ConvertToString(rowComponent("TopPin")) Or ConvertToString(rowPin("PinNumber")) = ConvertToString(rowComponent("BottomPin")) Then
                                        g_Dorrovel.SetStatusMessage("Updating " & lstItem.Text & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ")", False)
                                        Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)      'Checks this pin
                                    End If

                            End Select
                        Next
                        dtPin.Dispose()
                        dtComponent.Dispose()
                    Next
                End If
            ElseIf mbComponent Then                                                                                         'All Packages
                For Each lstItem In lst1.SelectedItems
                    sText = lstItem.Text                                                                                            'Get the package type
                    g_Dorrovel.SetStatusMessage("Updating " & sText, False)
                    If chkUpdateAllSequences.Checked Then                                                                          'for ALL sequences
                        ' Without the SeqId filter, pins on this net in every sequence are
                        ' processed.
                        sSql = "SELECT Pins.*, Components.* FROM Pins INNER JOIN Components ON Components.CompNetId = Pins.CompNetId " & _
                                      "WHERE Pins.NetName = '" & sText.Replace("'", "''") & "'"
                    Else
                        ' Doubling single quotes keeps a name such as O'Neil inside the SQL
                        ' literal as O''Neil.
                        sSql = "SELECT Pins.*, Components.* FROM Pins INNER JOIN Components ON Components.CompNetId = Pins.CompNetId " & _
                                      "WHERE Components.SeqId = " & g_Sequence.GetId() & _
                                      " AND Pins.NetName = '" & sText.Replace("'", "''") & "'"
                    End If
                    dtPin = New DataTable
                    Call g_Component.ExecuteQuery(sSql, dtPin)
                    If dtPin Is Nothing Then
                        Exit Sub
                    End If

                    ' Each joined row is one pin together with its component's columns, so the
                    ' package test can read Package straight from the row.
                    For Each rowPin In dtPin.Rows
                        ' The status line reads the row's Name_1 column next to the pin's Name and
                        ' the matched net text.
                        g_Dorrovel.SetStatusMessage("Updating " & ConvertToString(rowPin("Name_1")) & " Pin " & ConvertToString(rowPin("PinNumber")) & " (" & ConvertToString(rowPin("Name")) & ") " & sText, False) 'Update the status bar
                        ' Here the deletion runs per pin row, so a component with several pins on
                        ' the net gets DeleteScans once for each of them.
                        If chkRanges.Checked Then
                            Call DeleteScans(ConvertToString(ConvertToLong(rowPin("CompNetId"))))                           'Delete all scans for the sequence
                        End If
                        ' Uses the same package rule as the component path: "DIP 2X" and "SIP 2X"
                        ' pass False, everything else True.
                        If ConvertToString(rowPin("Package")) = "DIP 2X" Or ConvertToString(rowPin("Package")) = "SIP 2X" Then
                            Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), False)         'Checks this pin
                        Else
                            Call ProcessPin(ConvertToString(ConvertToLong(rowPin("PinId"))), True)          'Checks this pin
                        End If
                    Next
                    dtPin.Dispose()
                Next
            End If

            ' Cleared only after a normal finish; an early Exit Sub or an exception leaves the
            ' last status text in place.
            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub
End Class

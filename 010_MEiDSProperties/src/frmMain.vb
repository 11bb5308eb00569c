' Reads a hierarchical property store through Module1.meIDS and shows it as a tree in the form's
' TreeView. When the form is shown it opens the interface with index 0, and it walks the store
' from the root path "\" downward only if that open returns zero. Each container lists its entries
' by index. An entry's name and type decide whether it becomes a subtree, filled by a recursive
' call, or a leaf whose text gathers access mode, type, value and limits. The open result is kept
' in a field so that the close on form closing runs only after a successful open.
Imports System.Text

Public Class frmMain

    ''' <summary>
    ''' Starts as the not-opened marker and stays there if meOpen throws, so FormClosing then skips
    ''' meClose.
    ''' </summary>
    Private openErrSuccess As Integer = Constants.ME_IDS_NOTOPENED
    Private Sub frmMain_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Try
            ' A zero return is treated as success here and throughout the file; any other value
            ' leaves the tree empty and shows no message.
            openErrSuccess = Module1.meIDS.meOpen(0)
            If openErrSuccess = 0 Then DisplayMEiDSProperties()
        Catch ex As DllNotFoundException
            MessageBox.Show("The ME-iDS is not properly installed." & Environment.NewLine & ex.Message, "ME-iDS Properties")
        End Try

    End Sub
    
    ''' <summary>
    ''' Builds the whole tree under one root node, then expands it all and selects the root so the
    ''' view opens fully shown and has keyboard focus.
    ''' </summary>
    Private Sub DisplayMEiDSProperties()
        Dim rnode As New System.Windows.Forms.TreeNode("\\")
        tv1.Nodes.Add(rnode)

        ' The root container path is a single backslash; child paths are built by appending "\"
        ' and an index or a name to it.
        DisplayContainerProperties(rnode, "\")

        tv1.ExpandAll()
        tv1.SelectedNode = rnode
        tv1.Focus()

    End Sub

    ''' <summary>
    ''' Recursively adds one tree node under parentNode for each entry of the container at
    ''' containerPath. An entry's name and type are read by index, but its other attributes and its
    ''' value are read by name. For containerPath "\" and entry 0 named "Dev", it queries
    ''' "\\0\PropertyName" and then "\\Dev\PropertyAccess". A nonzero return skips just that piece:
    ''' a failed count adds nothing, a failed name or type drops that entry, and a failed attribute
    ''' only leaves its text out.
    ''' </summary>
    Private Sub DisplayContainerProperties(ByRef parentNode As TreeNode, ByVal containerPath As String)
            Dim PropertiesAccessPath As String = containerPath & "\NumberOfElements"
            ' One buffer per call is reused for every entry name; its capacity is passed as the
            ' most the read call may write.
            Dim propertyName As New StringBuilder(Constants.PROPERTY_STRING_LEN)

            Dim retValue As Integer
            Dim numberOfContainerEntries As Integer
            retValue = Module1.meIDS.mePropertyGetIntW(PropertiesAccessPath, numberOfContainerEntries)

            If retValue = 0 Then
                ' With a count of zero or less, the loop body never runs.
                For i As Integer = 0 To numberOfContainerEntries - 1
                    Dim containerEntry As New StringBuilder()
                    containerEntry.Append(containerPath & "\" & i.ToString())

                    retValue = Module1.meIDS.mePropertyGetStringW(containerEntry.ToString() & "\PropertyName", propertyName, propertyName.Capacity)
                    If retValue = 0 Then
                        Dim propertyTypeAccessPath As New StringBuilder(containerPath & "\" & i.ToString() & "\PropertyType")
                        Dim propertyType As Integer
                        retValue = Module1.meIDS.mePropertyGetIntW(propertyTypeAccessPath.ToString(), propertyType)

                        If retValue = 0 Then
                            Dim propertyValuePrint As New StringBuilder(propertyName.ToString())

                            ' Type code 1 is a container: its node carries only the name and this
                            ' marker, and its children are added by a recursive call on the path
                            ' extended with the container's name, so the tree is filled depth
                            ' first.
                            If propertyType = 1 Then
                                propertyValuePrint.Append(" Type: Container")

                            Dim newParentNode As New System.Windows.Forms.TreeNode(propertyValuePrint.ToString())
                            parentNode.Nodes.Add(newParentNode)
                                'next level
                            DisplayContainerProperties(newParentNode, containerPath & "\" & propertyName.ToString())
                            Else
                                Dim propertyAccessPath As New StringBuilder(containerPath.ToString() & "\" & propertyName.ToString() & "\PropertyAccess")
                                ' Stays 0 when the access read fails, so the entry is then treated
                                ' like a read-only one and its limits are not queried.
                                Dim propertyAccess As Integer
                                retValue = Module1.meIDS.mePropertyGetIntW(propertyAccessPath.ToString(), propertyAccess)

                                If retValue = 0 Then
                                    ' 1 shows Read/Write, 0 shows Read only, and anything else is
                                    ' shown in hex; for example, 5 gives ", Error access type:
                                    ' 0x5".
                                    propertyValuePrint.Append(GetAccessTypeString(propertyAccess))
                                End If

                                ' The value itself is read at the property's own path, with no
                                ' suffix.
                                Dim propertyValuePath As New StringBuilder(containerPath & "\" & propertyName.ToString())

                                Select Case propertyType
                                    Case 2
                                        propertyValuePrint.Append(", Type: Boolean")

                                        Dim propertyBoolValue As Integer

                                        retValue = Module1.meIDS.mePropertyGetIntW(propertyValuePath.ToString(), propertyBoolValue)
                                        If retValue = 0 Then
                                            propertyValuePrint.Append(", Value: " & GetPropertyBoolString(propertyBoolValue))
                                        End If

                                    Case 3
                                        propertyValuePrint.Append(", Type: Integer")

                                        Dim propertyIntValue As Integer
                                        retValue = Module1.meIDS.mePropertyGetIntW(propertyValuePath.ToString(), propertyIntValue)

                                    If retValue = 0 Then
                                        ' The same integer is shown in decimal and in hex; for
                                        ' example, 255 gives ", Value: 255 (0xFF)".
                                        propertyValuePrint.Append(String.Format(", Value: {0} (0x{0:X})", propertyIntValue, propertyIntValue))
                                    End If

                                        ' Minimum and maximum are read only for writable
                                        ' properties, and the maximum is read only after the
                                        ' minimum read succeeded.
                                        If propertyAccess = 1 Then
                                            Dim minValue As Integer
                                            Dim maxValue As Integer

                                            Dim propertyMinValuePath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\MinValue")
                                            retValue = Module1.meIDS.mePropertyGetIntW(propertyMinValuePath.ToString(), minValue)

                                            If retValue = 0 Then
                                                propertyValuePrint.Append(", Minimum: " + minValue.ToString())
                                                Dim propertyMaxValuePath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\MaxValue")
                                                retValue = Module1.meIDS.mePropertyGetIntW(propertyMaxValuePath.ToString(), maxValue)

                                                If retValue = 0 Then
                                                    propertyValuePrint.Append(", Maximum: " + maxValue.ToString())
                                                End If
                                            End If
                                        End If

                                    Case 4
                                        propertyValuePrint.Append(", Type: Double")

                                        Dim propertyDoubleValue As Double
                                        retValue = Module1.meIDS.mePropertyGetDoubleW(propertyValuePath.ToString(), propertyDoubleValue)

                                        If retValue = 0 Then
                                            ' The concatenation formats the double with the
                                            ' current culture.
                                            propertyValuePrint.Append(", Value: " & propertyDoubleValue)
                                        End If

                                    ' Same limit rule as for integers: writable only, and the
                                    ' maximum only after a successful minimum.
                                    If propertyAccess = 1 Then
                                        Dim minValue As Double
                                        Dim maxValue As Double

                                        Dim propertyMinValuePath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\MinValue")
                                        retValue = Module1.meIDS.mePropertyGetDoubleW(propertyMinValuePath.ToString(), minValue)

                                        If retValue = 0 Then
                                            propertyValuePrint.Append(", Minimum: " + minValue.ToString())
                                            Dim propertyMaxValuePath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\MaxValue")
                                            retValue = Module1.meIDS.mePropertyGetDoubleW(propertyMaxValuePath.ToString(), maxValue)

                                            If retValue = 0 Then
                                                propertyValuePrint.Append(", Maximum: " & maxValue)
                                            End If
                                        End If
                                    End If


                                    ' The string value is shown in quotes; Length is read for
                                    ' every string property, but MaxLength only for writable ones.
                                    Case 5
                                        Dim strLeng As Integer
                                        Dim strMaxLeng As Integer

                                        ' Each read uses a fresh 256-character buffer and passes
                                        ' its capacity as the limit.
                                        Dim strValue As New StringBuilder(Constants.PROPERTY_STRING_LEN)
                                        propertyValuePrint.Append(", Type: String")

                                        retValue = Module1.meIDS.mePropertyGetStringW(propertyValuePath.ToString(), strValue, strValue.Capacity)
                                        If retValue = 0 Then
                                            propertyValuePrint.Append(", Value: """ & strValue.ToString() & """")
                                        End If

                                        Dim sLengthPath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\Length")
                                        retValue = Module1.meIDS.mePropertyGetIntW(sLengthPath.ToString(), strLeng)
                                        If retValue = 0 Then
                                            propertyValuePrint.Append(", Length: " + strLeng.ToString())
                                        End If

                                        If propertyAccess = 1 Then
                                            Dim sMaxLengthPath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\MaxLength")
                                            retValue = Module1.meIDS.mePropertyGetIntW(sMaxLengthPath.ToString(), strMaxLeng)
                                            If retValue = 0 Then
                                                propertyValuePrint.Append(", MaxLength: " + strMaxLeng.ToString())
                                            End If
                                        End If


                                    Case 6
                                        Dim strValue As New StringBuilder(Constants.PROPERTY_STRING_LEN)
                                        propertyValuePrint.Append(", Type: Define")

                                        retValue = Module1.meIDS.mePropertyGetStringW(propertyValuePath.ToString(), strValue, strValue.Capacity)
                                        If retValue = 0 Then
                                            propertyValuePrint.Append(", Value: " + strValue.ToString())
                                        End If

                                        ' Type code 6 lists its allowed values, each at its own
                                        ' path: name\Selection0, name\Selection1 and so on.
                                        Dim numberOfSelectionsPath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\NumberOfSelections")
                                        Dim numberOfSelections As Integer
                                        retValue = Module1.meIDS.mePropertyGetIntW(numberOfSelectionsPath.ToString(), numberOfSelections)
                                        If retValue = 0 Then
                                            propertyValuePrint.Append(String.Format(", Selections: {0} (", numberOfSelections))
                                            ' Marks where the list starts, so a separator is added
                                            ' only after a selection has already been appended.
                                            ' With selections A, B and C and the read of B
                                            ' failing, the text ends "Selections: 3 (A, C)".
                                            Dim listStart As Integer = propertyValuePrint.Length

                                            For j As Integer = 0 To numberOfSelections - 1
                                                Dim selectionValue As New StringBuilder(Constants.PROPERTY_STRING_LEN)
                                                Dim selectionPath As New StringBuilder(containerPath & "\" & propertyName.ToString() & "\Selection" & j.ToString())
                                                retValue = Module1.meIDS.mePropertyGetStringW(selectionPath.ToString(), selectionValue, selectionValue.Capacity)
                                                If retValue = 0 Then
                                                    If propertyValuePrint.Length > listStart Then
                                                        propertyValuePrint.Append(", ")
                                                    End If
                                                    propertyValuePrint.Append(selectionValue)
                                                End If
                                            Next
                                            ' The closing parenthesis is added even when every
                                            ' selection read failed, which gives "()".
                                            propertyValuePrint.Append(")")
                                        End If


                                End Select

                            ' Every non-container entry becomes a leaf, including unknown type
                            ' codes, which show only the name and the access text.
                            Dim newTreeNode As New System.Windows.Forms.TreeNode(propertyValuePrint.ToString())
                            parentNode.Nodes.Add(newTreeNode)

                            End If


                        End If
                    End If
                Next

            End If

    End Sub

    ''' <summary>
    ''' Maps 0 and 1 to "False" and "True"; any other value is shown as an error in hex, so 2 gives
    ''' "Error boolean value: 0x2".
    ''' </summary>
    Private Function GetPropertyBoolString(ByVal propertyBoolValue As Integer)
        If propertyBoolValue = 0 Then
            Return "False"
        ElseIf propertyBoolValue = 1 Then
            Return "True"
        End If
        Return String.Format("Error boolean value: 0x{0:X}", propertyBoolValue)
    End Function

    ''' <summary>
    ''' The returned text already starts with a comma, so it can be appended straight after the
    ''' property name.
    ''' </summary>
    Private Function GetAccessTypeString(ByVal propertyAccessType As Integer)
        If propertyAccessType = 1 Then
            Return ", Read/Write"
        ElseIf propertyAccessType = 0 Then
            Return ", Read only"
        Else
            Return String.Format(", Error access type: 0x{0:X}", propertyAccessType)
        End If
    End Function

    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes the same index that frmMain_Shown opened, and does so only after that open
        ' returned 0.
        If openErrSuccess = 0 Then
            Module1.meIDS.meClose(0)
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Closing the form raises FormClosing, which releases the device.
        Me.Close()

    End Sub

    Private Sub btnAbout_Click(sender As System.Object, e As System.EventArgs) Handles btnAbout.Click
        ' Shown modally, so the main form waits until the about box closes.
        My.Forms.AboutBox1.ShowDialog()
    End Sub
End Class

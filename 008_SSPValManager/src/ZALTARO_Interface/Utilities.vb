' Windows Forms helpers, most of which apply a change to a control on the thread that owns it.
' Each of those checks InvokeRequired and, when called from another thread, uses Invoke to run the
' same routine again on the owning thread, where it takes the Else branch and touches the control
' directly. The rest build display text and image indices for attached devices, filter repeated
' entries out of a scrolling log list, copy controls by reflection, read build and logon
' environment settings, and find the newest installer in a folder. The module keeps no fields, so
' every routine stands alone.
Imports DLLDevice
Imports SSPComs
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SharedUtils.Shared
Imports SharedEnums
Imports VMShared.VM_Shared

Namespace ZALTARO_Interface
Module Utilities

    ''' <summary>
    ''' This thread safe routine change Text on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Control by reference.</param>
    ''' <param name="p_Value">Text value.</param>

    Public Sub ChangeText(p_Control As Control, p_Value As String)

        If p_Control.InvokeRequired Then
            ' Invoke blocks until the re-entered call has finished on the UI thread, so the text
            ' is set before this routine returns to its caller.
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.ChangeText(p_Control, p_Value)))
        Else
            p_Control.Text = p_Value
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine changes Text of Form on non-UI thread.
    ''' </summary>
    ''' <param name="p_Form">Form by reference.</param>
    ''' <param name="p_Value">Text value.</param>

    Public Sub ChangeText(p_Form As Form, p_Value As String)

        If p_Form.InvokeRequired Then
            p_Form.Invoke(New MethodInvoker(Sub() Utilities.ChangeText(p_Form, p_Value)))
        Else
            p_Form.Text = p_Value
        End If

    End Sub
    ''' <summary>
    ''' This thread safe routine changes Caption of Dialogue on non-UI thread.
    ''' </summary>
    ''' <param name="p_Form">Dialogue by reference.</param>
    ''' <param name="p_Value">Text value.</param>

    Public Sub ChangeText(p_Form As InfoDialog, p_Value As String)

        If p_Form.InvokeRequired Then
            p_Form.Invoke(New MethodInvoker(Sub() Utilities.ChangeText(p_Form, p_Value)))
        Else
            ' This overload sets Caption, whereas ChangeTitle sets Text on the same dialog type,
            ' so callers choose the routine by which of the two they want to change.
            p_Form.Caption = p_Value
        End If

    End Sub
    ''' <summary>
    ''' This thread safe routine changes Title of Form on non-UI thread.
    ''' </summary>
    ''' <param name="p_Dialogue">Form by reference.</param>
    ''' <param name="p_Value">Title value.</param>
    Public Sub ChangeTitle(p_Dialogue As InfoDialog, p_Value As String)

        If p_Dialogue.InvokeRequired Then
            p_Dialogue.Invoke(New MethodInvoker(Sub() Utilities.ChangeTitle(p_Dialogue, p_Value)))
        Else
            p_Dialogue.Text = p_Value
        End If

    End Sub
    ''' <summary>
    ''' This thread safe routine enables/disables controls on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Control by reference.</param>
    ''' <param name="p_Enable">Enable.</param>

    Public Sub EnableDisableControl(p_Control As Control, p_Enable As Boolean)

        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.EnableDisableControl(p_Control, p_Enable)))
        Else
            p_Control.Enabled = p_Enable
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine show/hide controls on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Control by reference.</param>
    ''' <param name="p_Display">Display.</param>
    Public Sub ShowHideControl(p_Control As Control, p_Display As Boolean)
        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.ShowHideControl(p_Control, p_Display)))
        Else
            ' Show and Hide set Visible to True or False.
            If p_Display Then
                p_Control.Show()
            Else
                p_Control.Hide()
            End If
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine add item in Listbox on non-UI thread.
    ''' </summary>
    ''' <param name="p_List">List box by reference.</param>
    ''' <param name="value">value.</param>

    Public Sub AddListItem(p_List As ListBox, value As Object)

        If p_List.InvokeRequired Then
            p_List.Invoke(New MethodInvoker(Sub() Utilities.AddListItem(p_List, value)))
        Else
            p_List.Items.Add(value)
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine adds item in Listbox and scrolls to it on non-UI thread.
    ''' </summary>
    ''' <param name="p_List">List box by reference.</param>
    ''' <param name="value">Value.</param>
    ''' <param name="includeTimestamp"> If set, timestamps will be prepended to the log entries. </param>
    Public Sub AddListItemAndScroll(ByVal p_List As ListBox, ByVal value As Object, Optional includeTimestamp As Boolean = False)

        Try
            ' Reads the last two log entries so a new value can be compared with both; with fewer
            ' than two entries the missing ones are empty strings.
            Dim selList As String = If(p_List.Items.Count > 1, p_List.Items((p_List.Items.Count - 2)).ToString(), String.Empty)
            Dim curList As String = If(p_List.Items.Count > 0, p_List.Items((p_List.Items.Count - 1)).ToString(), String.Empty)

            If Not String.IsNullOrEmpty(selList) Then
                Dim endTimeStamp As Integer = selList.IndexOf("]")
                selList = selList.Substring(endTimeStamp + 2)
                curList = curList.Substring(endTimeStamp + 2)

                ' After a dispensing or value-added line the second-last entry is cleared, so the
                ' new value is checked against the last entry only.
                If curList.Contains("Dispensing") OrElse curList.ToLower().Contains("value added") Then
                    selList = ""
                End If

                ' Messages about coins, added value, stacker transfers, emptying or replenishing
                ' jump past the duplicate check, so they are logged even when repeated.
                If selList.ToLower().Contains("value added") OrElse selList.ToLower().Contains("coin") OrElse curList.ToLower().Contains("coin") OrElse _
                    curList.Contains("Note Transfered To Stacker") OrElse curList.Contains("Emptying") OrElse curList.Contains(VMConstants.REPLENISH) Then
                    GoTo x
                End If
            End If

            ' "Disabled", and any value equal to one of the last two stripped entries, is dropped
            ' so the same status is not logged twice in a row. With fewer than two entries nothing
            ' is stripped, so the check compares against the whole last entry.
            If {"Disabled", selList, curList}.Any(Function(b) value.ToString() = b) Then
                Exit Sub
            End If
x:
            ' When this routine is re-entered on the UI thread it runs the filtering above a
            ' second time before adding the item.
            If p_List.InvokeRequired Then
                p_List.Invoke(New MethodInvoker(Sub() Utilities.AddListItemAndScroll(p_List, value, includeTimestamp)))
            Else
                If includeTimestamp Then
                    Dim timeStamp As String = $"[{DateTime.Now.Hour.ToString("00")}:{DateTime.Now.Minute.ToString("00")}:{DateTime.Now.Second.ToString("00")}] "
                    value = timeStamp + value
                End If
                p_List.Items.Add(value)
                ' Setting TopIndex to the last index scrolls the new entry into view.
                p_List.TopIndex = p_List.Items.Count - 1
            End If
        Catch ex As Exception
            ' Any exception here is logged and the item is not added.
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
        End Try

    End Sub

    ''' <summary>
    ''' This thread safe routine change Forecolor on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Control by reference.</param>
    ''' <param name="p_Col">Color value.</param>

    Public Sub ChangeForecolor(p_Control As Control, p_Col As Color)

        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.ChangeForecolor(p_Control, p_Col)))
        Else
            p_Control.ForeColor = p_Col
        End If

    End Sub

    ''' <summary>
    ''' Creates a new object of the same runtime type through its parameterless constructor, then
    ''' copies the value of every writable public property from the source. Values of reference-type
    ''' properties are assigned rather than duplicated, so both objects end up holding the same
    ''' instances.
    ''' </summary>
    Public Function CloneControl(control As Object) As Object

        Dim controlType As Type = control.GetType()

        ' Get the list of properties on the control.
        Dim allProperties As System.Reflection.PropertyInfo() = controlType.GetProperties()

        ' Create a new control.
        Dim newControl As Object = controlType.InvokeMember(
                                                         "", System.Reflection.BindingFlags.CreateInstance, Nothing, control, Nothing)

        ' Set writable properties on the new control to the same values 
        ' as the properties on the source control.
        For Each propertyInfo As System.Reflection.PropertyInfo In allProperties
            If propertyInfo.CanWrite() Then
                propertyInfo.SetValue(newControl, propertyInfo.GetValue(control, Nothing), Nothing)
            End If
        Next

        Return newControl

    End Function

    ''' <summary>
    ''' Returns the "Yes" or "No" strings typed as Object; AddListViewItem colours a row red when an
    ''' "Encryption" row's data is "No".
    ''' </summary>
    Public Function BoolYesNo(p_Bool As Boolean) As Object

        If p_Bool Then : Return "Yes" : Else : Return "No"
        End If

    End Function

    ''' <summary>
    ''' This thread safe routine change Image of Button on non-UI thread.
    ''' </summary>
    ''' <param name="p_Button">Button by reference.</param>
    ''' <param name="p_Image">Image value.</param>
    Public Sub ChangeImage(p_Button As Button, p_Image As Image)

        If p_Button.InvokeRequired Then
            p_Button.Invoke(New MethodInvoker(Sub() Utilities.ChangeImage(p_Button, p_Image)))
        Else
            ' A Button argument binds to this overload and sets its foreground Image, while other
            ' controls go to the next overload, which sets BackgroundImage.
            p_Button.Image = p_Image
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine change BackgroundImage of Control on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Any Control by reference.</param>
    ''' <param name="p_Image">Image value.</param>
    Public Sub ChangeImage(p_Control As Control, p_Image As Image)

        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.ChangeImage(p_Control, p_Image)))
        Else
            p_Control.BackgroundImage = p_Image
        End If

    End Sub

    ''' <summary>
    ''' This thread safe routine change Value on non-UI thread.
    ''' </summary>
    ''' <param name="p_Control">Control by reference.</param>
    ''' <param name="p_Value">Value.</param>
    Public Sub ChangeValue(p_Control As Object, p_Value As Object)

        ' The parameter is typed Object, so InvokeRequired, Invoke and Value are resolved by late
        ' binding at run time, and the argument must expose all three.
        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.ChangeValue(p_Control, p_Value)))
        Else
            ' The new value is written only when the control's current Value is not Nothing.
            If Not IsNothing(p_Control.Value) Then p_Control.Value = p_Value
        End If

    End Sub

    Public Function ReturnValue(p_Control As Object) As Object

        If p_Control.InvokeRequired Then
            ' Invoke with a Func returns the delegate's result, which carries the value read on
            ' the UI thread back to the caller.
            Return p_Control.Invoke(New Func(Of Object)(Function() Utilities.ReturnValue(p_Control)))
        Else
            ' A Nothing value is returned as 0.
            Return If(IsNothing(p_Control.Value), 0, p_Control.Value)
        End If

    End Function

    Public Sub SelectEndOfTextbox(p_Control As TextBox)

        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() Utilities.SelectEndOfTextbox(p_Control)))
        Else
            'textbox scrolling
            p_Control.SelectionStart = p_Control.Text.Length
            ' Placing the caret at the end of the text first makes ScrollToCaret bring the last
            ' line into view.
            p_Control.ScrollToCaret()
        End If

    End Sub
    Public Sub ChangeCheck(ByVal p_checkBox As System.Windows.Forms.CheckBox, ByVal p_Value As Boolean)

        If p_checkBox.InvokeRequired Then
            p_checkBox.Invoke(New MethodInvoker(Sub() Utilities.ChangeCheck(p_checkBox, p_Value)))
        Else
            p_checkBox.Checked = p_Value
        End If
    End Sub
    Public Sub ChangeCheck(ByVal p_checkBox As System.Windows.Forms.RadioButton, ByVal p_Value As Boolean)

        If p_checkBox.InvokeRequired Then
            p_checkBox.Invoke(New MethodInvoker(Sub() Utilities.ChangeCheck(p_checkBox, p_Value)))
        Else
            p_checkBox.Checked = p_Value
        End If
    End Sub

    Public Sub ChangeImageIndex(p_ListView As ListView, p_ItemIndex As Integer, p_Value As Integer)

        If p_ListView.InvokeRequired Then
            p_ListView.Invoke(New MethodInvoker(Sub() Utilities.ChangeImageIndex(p_ListView, p_ItemIndex, p_Value)))
        Else
            ' p_ItemIndex must be a valid index into Items, or the indexer throws.
            p_ListView.Items(p_ItemIndex).ImageIndex = p_Value
        End If

    End Sub

    ''' <summary>
    ''' Compares entries with VB string equality, so the result follows the module's Option Compare
    ''' setting; the return type is undeclared, so the Boolean comes back as Object.
    ''' </summary>
    Public Function AlreadyInList(ByVal testString As String, ByVal list As List(Of String))

        For Each entry In list
            If entry = testString Then
                Return True
            End If
        Next
        Return False

    End Function
    Public Function BoundedValue(ByVal value As Integer, ByVal min As Integer, ByVal max As Integer) As Integer

        ' Clamps value to the range from min to max: for value 15, min 0 and max 10, Max gives 15
        ' and Min gives 10. If min is greater than max, the result is always max.
        Return Math.Min(Math.Max(min, value), max)

    End Function

    ''' <summary>
    ''' Adds a row with blank text and data to the group, giving an empty spacer line.
    ''' </summary>
    Public Sub AddEmptyListViewItem(ByVal listView As ListView, ByVal group As Integer)

        AddListViewItem(listView, group, "", "")

    End Sub

    Public Sub AddListViewItem(ByVal listView As ListView, ByVal group As Integer, ByVal text As String, ByVal data As String)

        ' group is an index into listView.Groups, and the row's text goes in the first column.
        Dim m_Value As New ListViewItem(text, listView.Groups(group))
        m_Value.SubItems.Add(data)

        If text.Contains("Encryption") AndAlso data.Equals("No") Then
            m_Value.ForeColor = Color.Red
            m_Value.SubItems.Item(1).ForeColor = Color.Red
        End If

        listView.Items.Add(m_Value)

    End Sub

    Public Function GetDeviceImageIndex(ByVal devCode As DEVICE_CODE, Optional ByVal devType As REQUEST_CODE = 0, Optional ByVal devBaseCode As DEVICE_CODE = 0) As Integer

        Dim imageIndex As Integer
        imageIndex = 10

        ' Select Case True takes the first Case that is True, so the order matters: a TEBS device
        ' with a payout gets 20 before the IsPayout case is reached. A device matching no case
        ' keeps 10.
        Select Case True

            Case CommonMethods.IsPrinter(devCode)

                ' ISPRINTER names no MCM, RFPU or EASYCODER printer, so every printer gets the
                ' general printer image.
                imageIndex = 15

            Case CommonMethods.IsCoinValidator(devCode)

                ' REQUEST_CODE names no per-request coin images, so coin validators get one image.
                imageIndex = 9

            Case CommonMethods.IsBILLValidator(devCode)

                Select Case True
                    Case CommonMethods.IsBV20(devCode) : imageIndex = 0
                    Case CommonMethods.IsBV50(devCode) : imageIndex = 1
                    Case CommonMethods.IsBV100(devCode) : imageIndex = 2
                End Select

            Case CommonMethods.IsNV9(devCode)
                If CommonMethods.IsSPECTRAL(devCode) Then imageIndex = 23 Else imageIndex = 3

            Case CommonMethods.IsNV10(devCode) : imageIndex = 4
            Case CommonMethods.IsNV11(devCode) : imageIndex = 7
            Case CommonMethods.IsNV12(devCode) : imageIndex = 6
            Case CommonMethods.IsNV22(devCode) : imageIndex = 28
            Case CommonMethods.IsNV200(devCode)
                If CommonMethods.IsSPECTRAL(devCode) Then imageIndex = 22 Else imageIndex = 5

            Case CommonMethods.IsTEBS(devCode)
                If CommonMethods.IsPayout(devCode) Then imageIndex = 20 Else imageIndex = 13
            Case CommonMethods.IsPayout(devCode)
                ' The SPECTRAL test uses devBaseCode rather than devCode; with the default of 0
                ' the result depends on how IsSPECTRAL treats that code.
                If CommonMethods.IsSPECTRAL(devBaseCode) Then imageIndex = 30 Else imageIndex = 8
            Case CommonMethods.IsNV4000(devCode) : imageIndex = 32
            Case Else : imageIndex = 10

        End Select

        Return imageIndex

    End Function

    Public Function GetDatasetCurrencies(attachedDevice As AttachedSSPDevice) As String

        Dim device As DLLDevice.SSPDevice = attachedDevice.Device
        Dim purgedValues As New List(Of String)
        Dim sValue As String = ""

        ' Walks channels 0 to HighestChannel - 1 and keeps each code only the first time it
        ' appears: the codes EUR, EUR, GBP give "EUR, GBP". With no channels the result is "".
        For i As Integer = 0 To device.DeviceDataset.HighestChannel - 1

            Dim checkValue As String = device.DeviceDataset.ChannelCodes(i)
            If Not purgedValues.Contains(checkValue) Then

                purgedValues.Add(checkValue)
                ' Channel 0 is always the first code added, so testing i = 0 for the separator
                ' gives no leading comma.
                sValue &= If(i = 0, "", ", ") & device.DeviceDataset.ChannelCodes(i)

            End If
        Next

        Return sValue

    End Function
    Public Function GetDeviceProtocols(attachedDevice As AttachedSSPDevice) As String()

        ' Two slots: the first lists up to four interface names and the second lists the rest.
        ' With six options the result is "A, B, C, D" and "E, F". With four or fewer, protocols(1)
        ' stays Nothing.
        Dim protocols As String() = New String(1) {}
        Dim firstSb = New Text.StringBuilder()
        Dim secondSb = New Text.StringBuilder()
        Dim device As DLLDevice.SSPDevice = attachedDevice.Device

        Dim firstMax As Integer = Math.Min(device.NumberOfInterfaceOptions, 4)

        For i As Integer = 0 To firstMax - 1
            firstSb.Append(If(i = 0, "", ", "))
            firstSb.Append(device.InterfaceOptions(i).InterfaceName)
        Next i

        protocols(0) = firstSb.ToString().TrimEnd(",")
        If device.NumberOfInterfaceOptions > 4 Then

            For i As Integer = 4 To device.NumberOfInterfaceOptions - 1
                secondSb.Append(If(i = 4, "", ", "))
                secondSb.Append(device.InterfaceOptions(i).InterfaceName)
            Next i

            protocols(1) = secondSb.ToString().TrimEnd(",")

        End If

        Return protocols

    End Function

    Public Function IsEndUserRelease() As Boolean

        ' The true or false flag is read from the application's appSettings key
        ' "IsEndUserRelease".
        Return Utils.GetBooleanFromString(System.Configuration.ConfigurationManager.AppSettings("IsEndUserRelease"))

    End Function
    Public Function IsInternallyApproved() As Boolean

        Try

            ' USERDNSDOMAIN holds the DNS domain of the logged-on user; when it is absent or empty
            ' the check returns False.
            Dim userDNSDomain As String = Environment.GetEnvironmentVariable("USERDNSDOMAIN")
            If String.IsNullOrEmpty(userDNSDomain) Then Return False

            ' The domain is compared with a fixed name, ignoring case.
            Return String.Compare(userDNSDomain, "INTERNAL.CORP.EXAMPLE", True) = 0

        Catch ex As Exception

            ExceptionHandling.LogException(ex, VMGlobals.APP_LOCATION)
            Return False

        End Try

    End Function

    Public Function GetLatestExecutable(ByVal location2Search As String, Optional ByVal exec2Search As String = Nothing, Optional ByVal returnFile As Boolean = False)

        Try

            ' A path to an existing file is returned unchanged, and a path that is neither a file
            ' nor a folder gives Nothing.
            If System.IO.File.Exists(location2Search) Then Return location2Search

            If Not System.IO.Directory.Exists(location2Search) Then Return Nothing

            Dim dirInfo As New System.IO.DirectoryInfo(location2Search)
            Dim searchPatterns() As String = New String() {"*.exe", "*.msi", "*.application"}

            Dim latestFile As IO.FileInfo = Nothing
            If Not String.IsNullOrEmpty(exec2Search) Then

                ' Searches .exe files in all subfolders and returns the full path of the most
                ' recently written one. Only the file name is lowercased, so the search text
                ' matches only when it is lowercase.
                latestFile = (From x In dirInfo.GetFiles("*.exe", IO.SearchOption.AllDirectories)
                              Where x.Name.ToLower().Contains(exec2Search)
                              Order By x.LastWriteTimeUtc Descending).FirstOrDefault()

                Return If(latestFile Is Nothing, Nothing, latestFile.FullName)

            End If

            ' Tries the patterns in order .exe, .msi, .application in the top folder only,
            ' skipping names that contain "uninstall" (case-sensitive). The first pattern with any
            ' match wins, even if a later pattern has a newer file.
            For Each p In searchPatterns

                latestFile = (From x In dirInfo.GetFiles(p, IO.SearchOption.TopDirectoryOnly)
                              Where Not x.Name.Contains("uninstall")
                              Order By x.LastWriteTimeUtc Descending).FirstOrDefault()

                If Not latestFile Is Nothing Then Exit For

            Next

            ' When returnFile is True the FileInfo itself is returned, otherwise its full path;
            ' the return type is undeclared, so either comes back as Object.
            Return If(returnFile, latestFile, latestFile.FullName)

        Catch ex As Exception

            ' Errors such as a denied folder are logged, and the caller gets Nothing.
            ExceptionHandling.LogException(ex, Nothing)
            Return Nothing

        End Try
    End Function

End Module
End Namespace

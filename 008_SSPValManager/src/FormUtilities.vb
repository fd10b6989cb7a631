' Helpers that a Windows Forms UI uses to change controls and build display text. Most members
' check InvokeRequired and, when called from a worker thread, re-run themselves on the control's
' UI thread through Control.Invoke before touching the property, so background code can update the
' form directly. The rest are plain functions: a reflection-based control clone, list and range
' checks, ListView row adds, a device-code to image-index map, and formatters that turn an
' attached device's channel currencies and interface options into display strings.
' IsEndUserRelease reads the application configuration.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SSPValManagerLogic
Imports SSPValManagerLogic.ZALTARO_BLL

Module FormUtilities


    ''' <summary>
    ''' The marshalling helpers share this pattern: off the UI thread InvokeRequired is True, so the
    ''' method calls itself again through Invoke. Invoke blocks until that second call runs on the
    ''' control's thread and takes the Else branch.
    ''' </summary>
    Public Sub ChangeText(ByVal p_Control As Control, ByVal p_Value As String)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() ChangeText(p_Control, p_Value)))
        Else
            p_Control.Text = p_Value
        End If
    End Sub

    Public Sub ChangeText(ByVal p_Form As Form, ByVal p_Value As String)
        If p_Form.InvokeRequired = True Then
            p_Form.Invoke(New MethodInvoker(Sub() ChangeText(p_Form, p_Value)))
        Else
            p_Form.Text = p_Value
        End If
    End Sub

    ''' <summary>
    ''' For an InfoDialog argument this overload sets Caption, while ChangeTitle below sets the
    ''' dialog's Text.
    ''' </summary>
    Public Sub ChangeText(ByVal p_Form As InfoDialog, ByVal p_Value As String)
        If p_Form.InvokeRequired = True Then
            p_Form.Invoke(New MethodInvoker(Sub() ChangeText(p_Form, p_Value)))
        Else
            p_Form.Caption = p_Value
        End If
    End Sub

    Public Sub ChangeTitle(ByVal p_Dialogue As InfoDialog, ByVal p_Value As String)
        If p_Dialogue.InvokeRequired = True Then
            p_Dialogue.Invoke(New MethodInvoker(Sub() ChangeTitle(p_Dialogue, p_Value)))
        Else
            p_Dialogue.Text = p_Value
        End If
    End Sub

    Public Sub EnableDisableControl(ByVal p_Control As Control, _
                                    ByVal p_Enable As Boolean)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() EnableDisableControl(p_Control, p_Enable)))
        Else
            p_Control.Enabled = p_Enable
        End If
    End Sub

    Public Sub ShowHideControl(ByVal p_Control As Control, _
                           ByVal p_Display As Boolean)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() ShowHideControl(p_Control, p_Display)))
        Else
            If p_Display Then
                p_Control.Show()
            Else
                p_Control.Hide()
            End If
        End If
    End Sub

    Public Sub AddListItem(ByVal p_List As ListBox, ByVal value As Object)
        If p_List.InvokeRequired = True Then
            p_List.Invoke(New MethodInvoker(Sub() AddListItem(p_List, value)))
        Else
            p_List.Items.Add(value)
        End If
    End Sub

    ''' <summary>
    ''' includeTimestamp is passed through the Invoke call, so the stamp is taken on the second
    ''' call, which runs on the UI thread.
    ''' </summary>
    Public Sub AddListItemAndScroll(ByVal p_List As ListBox, ByVal value As Object, Optional includeTimestamp As Boolean = False)
        If p_List.InvokeRequired = True Then
            p_List.Invoke(New MethodInvoker(Sub() AddListItemAndScroll(p_List, value, includeTimestamp)))
        Else
            'Note adding the timestamp here when a UI thread is required stops cross thread problems from callers
            If includeTimestamp Then
                ' Each field is padded to two digits, so 9:05:03 gives "[09:05:03] ", with a
                ' trailing space before the text.
                Dim timestamp As String = $"[{DateTime.Now.Hour.ToString("00")}:{DateTime.Now.Minute.ToString("00")}:{DateTime.Now.Second.ToString("00")}] "
                value = timestamp + value
            End If
            p_List.Items.Add(value)
            ' Making the last index the top visible row scrolls the list so the item just added is
            ' in view.
            p_List.TopIndex = p_List.Items.Count - 1
        End If
    End Sub

    Public Sub ChangeForecolor(ByVal p_Control As Control, ByVal p_Col As Color)
        If p_Control.InvokeRequired Then
            p_Control.Invoke(New MethodInvoker(Sub() ChangeForecolor(p_Control, p_Col)))
        Else
            p_Control.ForeColor = p_Col
        End If
    End Sub

    ''' <summary>
    ''' Builds a new object of the same runtime type through its public parameterless constructor
    ''' (InvokeMember throws if there is none). It then gives every writable public property the
    ''' source's current value, in GetProperties order.
    ''' </summary>
    Public Function CloneControl(ByVal control As Object) As Object
        Dim type As Type = control.[GetType]()
        Dim properties As PropertyInfo() = type.GetProperties()
        Dim obj As Object = type.InvokeMember("", Reflection.BindingFlags.CreateInstance, Nothing, control, Nothing)

        For Each [property] As PropertyInfo In properties
            If [property].CanWrite Then
                [property].SetValue(obj, [property].GetValue(control, Nothing), Nothing)
            End If
        Next

        Return obj
    End Function

    Public Function BoolYesNo(ByVal p_Bool As Boolean)
        If p_Bool = False Then
            Return "No"
        Else
            Return "Yes"
        End If
    End Function

    ''' <summary>
    ''' A Button argument binds to this overload and sets Image; other controls use the next
    ''' overload, which sets BackgroundImage.
    ''' </summary>
    Public Sub ChangeImage(ByVal p_Button As Button, ByVal p_Image As Image)
        If p_Button.InvokeRequired = True Then
            p_Button.Invoke(New MethodInvoker(Sub() ChangeImage(p_Button, p_Image)))
        Else
            p_Button.Image = p_Image
        End If
    End Sub

    Public Sub ChangeImage(ByVal p_Control As Control, ByVal p_Image As Image)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() ChangeImage(p_Control, p_Image)))
        Else
            p_Control.BackgroundImage = p_Image
        End If
    End Sub

    ''' <summary>
    ''' p_Control is Object, so InvokeRequired and Value are late-bound: they are looked up at run
    ''' time, and a control without them fails then rather than at compile time.
    ''' </summary>
    Public Sub ChangeValue(ByVal p_Control As Object, ByVal p_Value As Object)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() ChangeValue(p_Control, p_Value)))
        Else
            ' The assignment is skipped while the control's current Value is Nothing.
            If Not IsNothing(p_Control.Value) Then
                p_Control.Value = p_Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads Value on the UI thread; Invoke hands the lambda's result back to the calling thread,
    ''' and a Nothing value comes back as 0.
    ''' </summary>
    Public Function ReturnValue(ByVal p_Control As Object)
        If p_Control.InvokeRequired = True Then
            Return p_Control.Invoke(Function() ReturnValue(p_Control))
        Else
            If Not IsNothing(p_Control.Value) Then
                Return p_Control.Value
            Else
                Return 0
            End If
        End If
    End Function

    Public Sub SelectEndOfTextbox(ByVal p_Control As TextBox)
        If p_Control.InvokeRequired = True Then
            p_Control.Invoke(New MethodInvoker(Sub() SelectEndOfTextbox(p_Control)))
        Else
            ' Places the caret after the last character, then scrolls to it, so appended text is
            ' visible.
            p_Control.SelectionStart = p_Control.Text.Length
            p_Control.ScrollToCaret()
        End If
    End Sub

    Public Sub ChangeCheck(ByVal p_checkBox As CheckBox, ByVal p_Value As Boolean)
        If p_checkBox.InvokeRequired = True Then
            p_checkBox.Invoke(New MethodInvoker(Sub() ChangeCheck(p_checkBox, p_Value)))
        Else
            p_checkBox.Checked = p_Value
        End If
    End Sub

    Public Sub ChangeCheck(ByVal p_checkBox As RadioButton, ByVal p_Value As Boolean)
        If p_checkBox.InvokeRequired = True Then
            p_checkBox.Invoke(New MethodInvoker(Sub() ChangeCheck(p_checkBox, p_Value)))
        Else
            p_checkBox.Checked = p_Value
        End If
    End Sub

    ''' <summary>
    ''' p_ItemIndex must be a valid index into Items, otherwise the indexer throws on the UI thread.
    ''' </summary>
    Public Sub ChangeImageIndex(ByVal p_ListView As ListView, p_ItemIndex As Integer, ByVal p_Value As Integer)
        If p_ListView.InvokeRequired = True Then
            p_ListView.Invoke(New MethodInvoker(Sub() ChangeImageIndex(p_ListView, p_ItemIndex, p_Value)))
        Else
            p_ListView.Items(p_ItemIndex).ImageIndex = p_Value
        End If
    End Sub

    ''' <summary>
    ''' Linear scan with VB's = comparison; it returns True at the first match and False for an
    ''' empty list.
    ''' </summary>
    Public Function AlreadyInList(ByVal testString As String, ByVal list As Generic.List(Of String))
        For Each testObject As String In list
            If testObject = testString Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Clamps value into min..max. For example, value 15 with range 0..10 gives Max(0,15)=15, then
    ''' Min(15,10)=10, and -3 gives 0. If min exceeds max, the result is always max.
    ''' </summary>
    Public Function BoundedValue(value As Integer, min As Integer, max As Integer) As Integer
        Return Math.Min(Math.Max(min, value), max)
    End Function

    Public Sub AddEmptyListViewItem(ByVal listView As ListView, group As Integer)
        AddListViewItem(listView, group, "", "")
    End Sub

    ''' <summary>
    ''' group indexes listView.Groups. Unlike the helpers above, this method does no InvokeRequired
    ''' check, so callers must already be on the UI thread.
    ''' </summary>
    Public Sub AddListViewItem(ByVal listView As ListView, group As Integer, text As String, data As String)
        Dim item As New ListViewItem(text, listView.Groups(group))
        item.SubItems.Add(data)
        listView.Items.Add(item)
    End Sub

    Public Function GetDeviceImageIndex(ByVal deviceCode As SharedEnums.DEVICE_CODE) As Integer
        ' 10 is the fallback image for any code without a Case; Case Else repeats it.
        Dim index As Integer = 10
        Select Case deviceCode
            ' Families the tree's DEVICE_CODE does not name (BV33, GP100, BV200, coin mechs, RBA,
            ' CPI, MAZ, COMBI, NV7, NVR, SH2, FCC, hoppers 5 and 8, smart coin, CCRTC, note loader,
            ' HCM2, VM, NV10T) have no Case here.
            Case SharedEnums.DEVICE_CODE.BV20, SharedEnums.DEVICE_CODE.BV50
                index = 0
            Case SharedEnums.DEVICE_CODE.BV100
                index = 1
            ' SH3, SMART_PAYOUT and NV11 share image 3, as BV20 and BV50 share image 0.
            Case SharedEnums.DEVICE_CODE.SH3, SharedEnums.DEVICE_CODE.SMART_PAYOUT, SharedEnums.DEVICE_CODE.NV11
                index = 3
            Case SharedEnums.DEVICE_CODE.NV9_USB
                index = 7
            Case SharedEnums.DEVICE_CODE.NV200
                index = 5
            Case SharedEnums.DEVICE_CODE.TEBS
                index = 21
            Case Else
                index = 10
        End Select
        Return index
    End Function

    ''' <summary>
    ''' Lists each distinct channel currency once, in channel order, over channels 0 to
    ''' HighestChannel - 1.
    ''' </summary>
    Public Function GetDatasetCurrencies(attachedDevice As AttachedSSPDevice) As String
        Dim datasetCurrencies As String = ""
        Dim currencyList As New Generic.List(Of String)
        With attachedDevice.Device
            For i As Integer = 0 To .DeviceDataset.HighestChannel - 1
                Dim currencyCode As String = .DeviceDataset.ChannelCodes(i)
                If Not currencyList.Contains(currencyCode) Then
                    currencyList.Add(currencyCode)
                    ' The first unique code always comes from channel 0, so only it has no ", "
                    ' before it: codes EUR, EUR, GBP give "EUR, GBP".
                    datasetCurrencies += $"{(If(i = 0, "", ", "))}{.DeviceDataset.ChannelCodes(i)}"
                End If
            Next
        End With
        Return datasetCurrencies
    End Function

    'Returns a String(2) array, first slot contains protocol upto the first 4, remaining set in slot 1. This array can be used to either have them on seperate lines, or jam them together
    Public Function GetDeviceProtocols(attachedDevice As AttachedSSPDevice) As String()
        ' rVal(1) stays Nothing when the device reports four or fewer interface options.
        Dim rVal(1) As String
        Dim band0 As New Text.StringBuilder
        With attachedDevice.Device
            ' Math.Min caps band 0 at four names. With six options, slot 0 holds names 0 to 3 and
            ' slot 1 holds names 4 and 5.
            For i As Integer = 0 To Math.Min(.NumberOfInterfaceOptions, 4) - 1
                band0.Append(If(i = 0, "", ", "))
                band0.Append(.InterfaceOptions(i).InterfaceName)
            Next
            rVal(0) = band0.ToString.TrimEnd(","c)
            If .NumberOfInterfaceOptions > 4 Then
                Dim band1 As New Text.StringBuilder
                For i As Integer = 4 To .NumberOfInterfaceOptions - 1
                    ' A separator goes before every name except the band's first, so band 1 starts
                    ' at i = 4 without a comma.
                    band1.Append(If(i = 4, "", ", "))
                    band1.Append(.InterfaceOptions(i).InterfaceName)
                Next
                rVal(1) = band1.ToString.TrimEnd(","c)
            End If
        End With
        Return rVal
    End Function

    ''' <summary>
    ''' Empty or Nothing input gives an empty string. Otherwise only the first character is
    ''' uppercased, using the current culture: "a" gives "A" and "abc" gives "Abc".
    ''' </summary>
    Public Function UppercaseFirst(ByVal s As String) As String
        ' Check for empty string.
        If String.IsNullOrEmpty(s) Then
            Return String.Empty
        End If
        ' Return char and concat substring.
        Return Char.ToUpper(s(0)) & s.Substring(1)
    End Function

    Public Function IsEndUserRelease() As Boolean
        ' Reads the IsEndUserRelease appSettings entry and converts it with GetBooleanFromString;
        ' GetShortFileVersion uses the result to leave the revision out of the version text.
        Return SharedUtils.Shared.Utils.GetBooleanFromString(System.Configuration.ConfigurationSettings.AppSettings("IsEndUserRelease"))
    End Function

End Module

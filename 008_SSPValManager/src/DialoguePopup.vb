''' <summary>
''' Keeps one parent/popup pair; a later Mask call replaces both, and handlers added earlier are
''' detached.
''' </summary>
Friend Module DialoguePopup

    ''' <summary>
    ''' The pair from the most recent Mask call; both are Nothing until Mask runs for the first
    ''' time.
    ''' </summary>
    Private mParent As Form
    Private mPopup As Form

    ''' <summary>
    ''' Old handlers are removed before the fields are overwritten. Otherwise earlier forms would
    ''' keep firing ParentMove and OnFocus, which act on the new pair. The popup is centred over the
    ''' parent: a parent at (100, 50) sized 800x600 with a 200x100 popup gives (400, 300).
    ''' </summary>
    Public Sub Mask(parent As Form, popup As Form)
        If mParent IsNot Nothing Then
            RemoveHandler mParent.LocationChanged, AddressOf ParentMove
            RemoveHandler mParent.Resize, AddressOf ParentResize
        End If
        If mPopup IsNot Nothing Then
            RemoveHandler mPopup.GotFocus, AddressOf OnFocus
            RemoveHandler mPopup.Resize, AddressOf ParentResize
        End If
        mPopup = popup
        mParent = parent
        mPopup.StartPosition = FormStartPosition.Manual
        mPopup.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        mPopup.Location = New Point(mParent.Location.X + (mParent.Width / 2 - mPopup.Width / 2), mParent.Location.Y + (mParent.Height / 2 - mPopup.Height / 2))

        'Assign events
        AddHandler mParent.LocationChanged, AddressOf ParentMove
        AddHandler mParent.Resize, AddressOf ParentResize
        AddHandler mPopup.GotFocus, AddressOf OnFocus
        ' A resize of the popup also runs ParentResize, so the popup re-centres after a change to
        ' its own size.
        AddHandler mPopup.Resize, AddressOf ParentResize
        'Show dialogue window
        mPopup.Show(mParent)
    End Sub

    ''' <summary>
    ''' UnMask marshals to the popup's UI thread when needed and only hides the popup, so its
    ''' handlers stay attached until the next Mask call.
    ''' </summary>
    Public Sub UnMask()
        If mPopup.InvokeRequired Then
            mPopup.Invoke(Sub() UnMask())
        Else
            mPopup.Hide()
        End If
    End Sub

    Private Sub ParentMove(sender As Object, e As EventArgs)
        mPopup.Location = New Point(mParent.Location.X + (mParent.Width / 2 - mPopup.Width / 2), mParent.Location.Y + (mParent.Height / 2 - mPopup.Height / 2))
        mPopup.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        mPopup.Invalidate()
    End Sub

    Private Sub ParentResize(sender As Object, e As EventArgs)
        mPopup.Location = New Point(mParent.Location.X + (mParent.Width / 2 - mPopup.Width / 2), mParent.Location.Y + (mParent.Height / 2 - mPopup.Height / 2))
        mPopup.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        mPopup.Invalidate()
    End Sub

    ''' <summary>
    ''' Whenever the popup gains focus, focus is handed straight back to the parent.
    ''' </summary>
    Private Sub OnFocus(sender As Object, e As EventArgs)
        mParent.Focus()
    End Sub

End Module

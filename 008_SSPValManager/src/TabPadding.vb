Imports System.Drawing.Drawing2D

Namespace ZALTARO_Interface

Public Class TabPadding
    Inherits NativeWindow
    Private Const WM_PAINT As Integer = 15

    Private m_tabControl As TabControl

    Public Sub New(tc As TabControl)
        m_tabControl = tc
        AddHandler m_tabControl.Selected, AddressOf m_tabControl_Selected
        AssignHandle(tc.Handle)
    End Sub

    ''' <summary>
    ''' Overrides tab so the color is equal to the rest of the form, with a one pixle seperation with a dark tab control color
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Base painting runs first so the fills below draw over it.
        MyBase.WndProc(m)
        If m.Msg = WM_PAINT Then
            Using g As Graphics = Graphics.FromHwnd(m.HWnd)
                'Get back main form color to paint remainder tab area
                If Not IsNothing(m_tabControl.Parent) Then
                    'Exclude area in tabcontrol from painting
                    g.SetClip(New Rectangle(0, 0, m_tabControl.Width - 2, m_tabControl.Height - 1), CombineMode.Exclude)
                    'Paint background
                    Using brush As SolidBrush = New SolidBrush(m_tabControl.Parent.BackColor)
                        ' With the inner rectangle excluded, this fill reaches only the 2-pixel
                        ' right strip and the 1-pixel bottom row below the tab headers.
                        g.FillRectangle(brush, New Rectangle(0, m_tabControl.ItemSize.Height + 2, m_tabControl.Width, m_tabControl.Height - (m_tabControl.ItemSize.Height + 2)))
                    End Using
                End If
                'Get back selected backcolor and paint remainder tab page
                If Not IsNothing(m_tabControl.SelectedTab) Then
                    ' Clears the previous exclusion, which would otherwise still mask this fill.
                    g.ResetClip()
                    Dim rc As Rectangle = m_tabControl.SelectedTab.Bounds
                    'Exclude area in tabpage from painting
                    g.SetClip(rc, CombineMode.Exclude)
                    'Paint background
                    Using sbrush As SolidBrush = New SolidBrush(m_tabControl.SelectedTab.BackColor)
                        ' Grows rc by 3 px left, 1 up, 1 right and 2 down; with rc excluded, only
                        ' that ring takes the page colour.
                        g.FillRectangle(sbrush, New Rectangle(rc.Left - 3, rc.Top - 1, rc.Width + 4, rc.Height + 3))
                    End Using
                End If
            End Using
        End If
    End Sub

    Public Sub m_tabControl_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs)
    End Sub

End Class

End Namespace

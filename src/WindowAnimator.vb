Imports System.Runtime.InteropServices

Partial Public NotInheritable Class WindowAnimator
	''' <summary>
	''' DLL Import to hook into the animate windows API in User32.dll
	''' </summary>
	''' <param name="hwnd">The handle to animate</param>
	''' <param name="time">The time to animate for</param>
	''' <param name="flags">Any flags to pass to the animateWindows method.  See windows API</param>
	<DllImport("User32.dll")> _
	Private Shared Function AnimateWindow(ByVal hwnd As IntPtr, ByVal time As Integer, ByVal flags As Integer) As Boolean

	End Function

    ''' <summary>
    '''   For internal use only.
    ''' </summary>
    Private WithEvents formField As Form

    ''' <summary>
    '''   For internal use only.
    ''' </summary>
    Private styleFlags As AnimationStyle

    ''' <summary>
    '''   For internal use only.
    ''' </summary>
    Private animateDirection As AnimationDirection

    ''' <summary>
    '''   For internal use only.
    ''' </summary>
    Private animationTime As Integer

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="form">The form to animate</param>
    Public Sub New(ByVal form As Form)
        ' The default duration is 250 ms. Style and direction stay 0 until they are set.
        Me.formField = form
        Me.animationTime = 250
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="form">The form to animate</param>
    ''' <param name="flags"> The flags to use for the animation see AnimationStyle</param>
    ''' <param name="time">The time to animate for</param>
    Public Sub New(ByVal form As Form, ByVal flags As AnimationStyle, ByVal time As Integer)
        Me.New(form)
        Me.styleFlags = flags
        Me.animationTime = time
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="form">The form to animate</param>
    ''' <param name="flags"> The flags to use for the animation see AnimationStyle</param>
    ''' <param name="direction"> The AnimationDirection eg. toggleing the window direction.</param>
    ''' <param name="time">The time to animate for</param>
    Public Sub New(ByVal form As Form, ByVal flags As AnimationStyle, ByVal direction As AnimationDirection, ByVal time As Integer)
        Me.New(form, flags, time)
        Me.animateDirection = direction
    End Sub


    ''' <summary>
    ''' the animation flags to use
    ''' </summary>
    Public Property Style() As AnimationStyle
        Get
            Return Me.styleFlags
        End Get
        Set(ByVal value As AnimationStyle)
            Me.styleFlags = value
        End Set
    End Property

    ''' <summary>
    ''' the animation direction to use
    ''' </summary>
    Public Property Direction() As AnimationDirection
        Get
            Return Me.animateDirection
        End Get
        Set(ByVal value As AnimationDirection)
            Me.animateDirection = value
        End Set
    End Property

    ''' <summary>
    '''  the time to do the animation for
    ''' </summary>
    Public Property Duration() As Integer
        Get
            Return Me.animationTime
        End Get
        Set(ByVal value As Integer)
            Me.animationTime = value
        End Set
    End Property

    ''' <summary>
    ''' returns the form that is animated
    ''' </summary>
    Public Function GetTargetForm() As Form
        Return Me.formField
    End Function

    ''' <summary>
    ''' this animates the showing of the form
    ''' </summary>
    Private Sub formField_Load(ByVal sender As Object, ByVal e As EventArgs) Handles formField.Load
        ' Blend is skipped for MDI children, since AnimateWindow fades only top-level windows.
        ' Other styles still animate.
        If Not (Me.formField.MdiParent Is Nothing) AndAlso (Me.styleFlags = AnimationStyle.Blend) Then Exit Sub
        ' &H20000 is AW_ACTIVATE, combined with the style flags and the direction.
        AnimateWindow(Me.formField.Handle, Me.animationTime, &H20000 Or CInt(Me.styleFlags) Or Me.animateDirection)
    End Sub

    ''' <summary>
    ''' this animates the closing of the form
    ''' </summary>
    Private Sub formField_Closing(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles formField.Closing
        ' A cancelled close keeps the window open, so it is not animated away.
        If e.Cancel Then Exit Sub
        If Not Me.formField.MdiParent Is Nothing AndAlso Me.styleFlags = AnimationStyle.Blend Then Exit Sub
        ' &H10000 is AW_HIDE, so the window is animated out as it closes.
        AnimateWindow(Me.formField.Handle, Me.animationTime, &H10000 Or CInt(Me.styleFlags) Or Me.animateDirection)
    End Sub

    ''' <summary>
    ''' this animates the hiding or showing of the form you should use this if you are setting visibility to false rather than calling the close method.
    ''' </summary>
    Private Sub formField_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles formField.VisibleChanged
        ' MDI children are never animated on visibility changes, whatever the style. The flag
        ' chooses show or hide from the new Visible value.
        If Me.formField.MdiParent Is Nothing Then
            Dim flag As Integer = CInt(Me.styleFlags) Or Me.animateDirection
            If Me.formField.Visible Then
                flag = flag Or &H20000
            Else
                flag = flag Or &H10000
            End If
            AnimateWindow(Me.formField.Handle, Me.animationTime, flag)
        End If
    End Sub
End Class

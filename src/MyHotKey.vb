''' <summary>
''' One global hotkey of the window hWnd. Once registered, Windows posts WM_HOTKEY (&amp;H312) with
''' the id to that window whenever the key is pressed, in whichever program has the focus.
''' </summary>
Public Class MyHotKey

    Private Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean

    Private hWnd As IntPtr
    Private nKey As Integer
    Private nId As Integer

    ''' <summary>
    ''' The key is a Keys code Or-ed with the Shift, Control and Alt bits, as MainForm stores it.
    ''' </summary>
    Public Sub New(ByVal hWnd As IntPtr, ByVal key As Integer, ByVal id As Integer)
        Me.hWnd = hWnd
        nKey = key
        nId = id
    End Sub

    ''' <summary>
    ''' Returns False when the key is invalid or another program already holds it.
    ''' </summary>
    Public Function Register() As Boolean
        ' RegisterHotKey's modifier flags: MOD_ALT 1, MOD_CONTROL 2, MOD_SHIFT 4.
        Dim modifiers As Integer = 0
        If (nKey And Keys.Alt) <> 0 Then modifiers = modifiers Or 1
        If (nKey And Keys.Control) <> 0 Then modifiers = modifiers Or 2
        If (nKey And Keys.Shift) <> 0 Then modifiers = modifiers Or 4
        Return RegisterHotKey(hWnd, nId, modifiers, nKey And Keys.KeyCode)
    End Function

    Public Function UnRegister() As Boolean
        Return UnregisterHotKey(hWnd, nId)
    End Function

End Class

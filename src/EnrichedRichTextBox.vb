Imports System.Runtime.InteropServices
Partial Public Class EnrichedRichTextBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    <DllImport("User32", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function WinMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr
    End Function

    Public Sub ScrollToEnd()

        ' WM_VSCROLL with SB_BOTTOM scrolls to the last line. Reading Handle creates the window
        ' handle if it does not exist yet.
        WinMessage(Me.Handle, &H115, 7, 0)
    End Sub

End Class

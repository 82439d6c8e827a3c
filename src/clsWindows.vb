Imports System.Runtime.InteropServices

Public Class clsWindows
        ''' <summary>
        ''' Window構造体
        ''' </summary>
        ''' <remarks></remarks>
        <StructLayout(LayoutKind.Sequential)> _
        Private Structure FLASHWINFO
            ''' <summary>
            ''' Sequential layout mirrors the Win32 FLASHWINFO fields in this order. Reordering or
            ''' resizing a field breaks the call.
            ''' </summary>
            Public cbSize As Integer
            Public hwnd As IntPtr
            Public dwFlags As Integer
            Public uCount As Integer
            Public dwTimeout As Integer
        End Structure

        ''' <summary>
        ''' 点滅停止
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_STOP As Integer = &H0
        ''' <summary>
        ''' タイトルバーの点滅
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_CAPTION As Integer = &H1
        ''' <summary>
        ''' タスクバーの点滅
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_TRAY As Integer = &H2
        ''' <summary>
        ''' タスクバーとタイトルバーの点滅
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_ALL As Integer = &H3
        ''' <summary>
        ''' FLASHW_STOP が指定されるまで点滅
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_TIMER As Integer = &H4
        ''' <summary>
        ''' 前面のウィンドウになるまで点滅
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FLASHW_TIMERNOFG As Integer = &HC

        ''' <summary>
        ''' Windows API でウィンドウを点滅させる
        ''' </summary>
        ''' <param name="FWInfo">フラッシュウィンドウ情報</param>
        ''' <returns>0 以外の値: 点滅は停止されていた
        '''0 の値: 点滅は停止されていない</returns>
        ''' <remarks>FLASHWINFO 構造体でこのメソッドを呼び出す</remarks>
        Private Declare Ansi Function FlashWindowEx Lib "User32" (ByRef FWInfo As FLASHWINFO) As Integer

        ''' <summary>
        ''' ウィンドウの点滅 
        ''' </summary>
        ''' <param name="i_wHnd">点滅させたウィンドウのハンドル（参照渡し）</param>
        ''' <remarks></remarks>
        Public Shared Sub FlashWindow(ByRef i_wHnd As IntPtr)
            Dim pFInfo As New FLASHWINFO
            ' The API checks cbSize against its own structure, so this must be the marshaled size.
            ' The size differs between 32- and 64-bit processes because hwnd is pointer-sized.
            pFInfo.cbSize = Marshal.SizeOf(pFInfo)
            pFInfo.hwnd = i_wHnd
            pFInfo.dwFlags = FLASHW_ALL Or FLASHW_TIMERNOFG
            ' Five flashes. A dwTimeout of 0 uses the system cursor blink rate.
            pFInfo.uCount = 5
            pFInfo.dwTimeout = 0
            FlashWindowEx(pFInfo)
        End Sub

        ''' <summary>
        ''' メインウィンドウ(MainWindowHandle)を取得 
        ''' </summary>
        ''' <param name="processName">プロセス名</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMainWindowHandle(ByVal processName As String) As IntPtr
            'プロセスごとのループを開始
            For Each p As Process In Process.GetProcessesByName(processName)
                ' A process with no main window reports zero and is skipped. The first match wins,
                ' and zero is returned when none has a window. processName is given without the
                ' ".exe" extension.
                If p.MainWindowHandle <> IntPtr.Zero Then
                    Return p.MainWindowHandle
                End If
            Next

            Return IntPtr.Zero

        End Function

End Class

' Stand-in for MCLHotkey's SystemWideHotkeyComponent. No system-wide hook is to be had here: it
' raises HotkeyPressed only when HotkeyCombination (such as "CTRL+WIN+D") is pressed while one of
' this program's windows has focus, by watching key-down messages through Application.AddMessageFilter.
' Mono passes the Windows (Super) key as key code 0 (Keys.None), Windows as LWin/RWin; both count as WIN.
Imports System.ComponentModel

Namespace MCLHotkey
    Public Class SystemWideHotkeyComponent
        Inherits Component
        Implements IMessageFilter

        Public Property HotkeyCombination As String
        Public Event HotkeyPressed(ByVal sender As Object, ByVal e As EventArgs)
        Private win As Boolean ' a Windows key is held down

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            Application.AddMessageFilter(Me)
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> &H100 AndAlso m.Msg <> &H101 AndAlso m.Msg <> &H104 AndAlso m.Msg <> &H105 Then Return False
            Dim k As Keys = CType(m.WParam.ToInt64() And &HFFFF, Keys)
            Dim down As Boolean = m.Msg = &H100 OrElse m.Msg = &H104
            If k = Keys.None OrElse k = Keys.LWin OrElse k = Keys.RWin Then win = down
            If Not down OrElse HotkeyCombination Is Nothing Then Return False
            ' Every part of the combination must be held, and no other modifier.
            Dim mods As Keys, key As Keys, needWin As Boolean
            For Each p As String In HotkeyCombination.ToUpper().Split("+"c)
                Select Case p.Trim()
                    Case "CTRL" : mods = mods Or Keys.Control
                    Case "ALT" : mods = mods Or Keys.Alt
                    Case "SHIFT" : mods = mods Or Keys.Shift
                    Case "WIN" : needWin = True
                    Case Else : key = [Enum].Parse(GetType(Keys), p.Trim(), True)
                End Select
            Next
            If k <> key OrElse Control.ModifierKeys <> mods OrElse win <> needWin Then Return False
            RaiseEvent HotkeyPressed(Me, EventArgs.Empty)
            Return True
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Application.RemoveMessageFilter(Me)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

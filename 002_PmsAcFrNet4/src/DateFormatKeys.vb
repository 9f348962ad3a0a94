Option Strict Off
Option Explicit On
Imports System.Runtime.CompilerServices
''' <summary>
''' 002 calls DateFormatDll's KeyF and KeyB with the VB6 key code (KeyAscii, KeyCode As Short), as
''' the COM library took them; 011's Class1 takes the event arguments. These pass the code on.
''' </summary>
Friend Module DateFormatKeys
    <Extension()> Public Function KeyF(ByVal C As DateFormatDll.Class1, ByVal KeyAscii As Short) As Integer
        Return C.KeyF(New KeyPressEventArgs(ChrW(KeyAscii)))
    End Function

    <Extension()> Public Function KeyB(ByVal C As DateFormatDll.Class1, ByVal KeyCode As Short) As Integer
        Return C.Keyb(New KeyEventArgs(CType(KeyCode, Keys)))
    End Function
End Module

' Declares a callback signature taking an integer code and two pointer arguments.
Option Strict Off
Option Explicit On


Public Delegate Function CallBack(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

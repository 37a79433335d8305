' DataGridView subclass holding the Windows message codes for mouse wheel, horizontal scroll and
' vertical scroll.
Imports System.Windows.Forms

Public Class scrGrid
    Inherits DataGridView

    Const WM_MOUSEWHEEL As Integer = &H20A
    Const WM_HSCROLL As Integer = &H114
    Const WM_VSCROLL As Integer = &H115

End Class

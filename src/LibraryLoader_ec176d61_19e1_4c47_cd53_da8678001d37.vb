Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection


Public Module LibraryLoader_ec176d61_19e1_4c47_cd53_da8678001d37
  Dim m_Loaded As Boolean = False
  Public Sub LoadLibraries()
    ' Runs at most once per session; later calls return immediately.
    If m_Loaded Then Return
    m_Loaded = True
  End Sub
End Module

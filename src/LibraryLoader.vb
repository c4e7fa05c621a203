' Keeps a module-level flag so that only the first call to LoadLibraries sets it and later calls
' return immediately.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection


Public Module LibraryLoader
  Dim m_Loaded As Boolean = False
  Public Sub LoadLibraries()
    If m_Loaded Then Return
    m_Loaded = True
  End Sub
End Module

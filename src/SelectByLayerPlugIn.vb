' Registers the plug-in with Rhino by a fixed identifier, name and version, and supplies developer
' contact details through a separate attributes class. Loading adds no setup of its own and defers
' entirely to the base class.
Option Explicit On
Option Strict On

Imports System
Imports RMA.Rhino

Public Class MonkeyScriptWrapperPlugin
  Inherits RMA.Rhino.MRhinoUtilityPlugIn

  ''' <summary>
  ''' Rhino identifies the plug-in by this fixed GUID, so changing it makes Rhino treat the plug-in
  ''' as a different one.
  ''' </summary>
  Public Overrides Function PlugInID() As Guid
    Return New Guid("{ec176d61-19e1-4c47-cd53-da8678001d37}")
  End Function

  Public Overrides Function PlugInName() As String
    Return "SelectByLayer"
  End Function

  Public Overrides Function PlugInVersion() As String
    Return "1.0"
  End Function

  ''' <summary>
  ''' The base class result alone decides whether loading succeeds.
  ''' </summary>
  Public Overrides Function OnLoadPlugIn() As Integer
    Return MyBase.OnLoadPlugIn()
  End Function
End Class

''' <summary>
''' Rhino reads these overrides to show who supplied the plug-in.
''' </summary>
Public Class PlugInAttributes
  Inherits RMA.Rhino.MRhinoPlugInAttributes

  Public Overrides Function Address() As String
    Return "<Developer address>"
  End Function

  Public Overrides Function Country() As String
    Return "<Developer country>"
  End Function

  Public Overrides Function Email() As String
    Return "<Developer E-Mail>"
  End Function

  Public Overrides Function Fax() As String
    Return "<Developer fax>"
  End Function

  Public Overrides Function Organization() As String
    Return "<Developer organization>"
  End Function

  Public Overrides Function Phone() As String
    Return "<Developer phone>"
  End Function

  Public Overrides Function UpdateURL() As String
    Return ""
  End Function

  Public Overrides Function Website() As String
    Return "<Developer website>"
  End Function
End Class

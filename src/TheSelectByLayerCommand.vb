' Defines a Rhino command that builds a RhinoScript program as text and hands it to Rhino's script
' runner. The script asks for one or more layers, then for objects. It clears the selection and
' reselects only those chosen objects whose layer matches a chosen layer. LoadLibraries runs first
' on every call, but its flag makes repeated calls return at once.
Option Explicit On
Option Strict On

Public Class TheSelectByLayerCommand
  Inherits RMA.Rhino.MRhinoScriptCommand

  Public Overrides Function CommandUUID() As Guid
    Return New Guid("{48803376-898c-48bb-89aa-9023b8d5f951}")
  End Function

  Public Overrides Function EnglishCommandName() As String
    Return "SelectByLayer"
  End Function

  Public Overrides Function RunCommand(ByVal context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
    LibraryLoader.LoadLibraries()
    Dim script As String
    ' The leading ! cancels any active command, and the script body travels inside the parentheses
    ' as RunScript's argument, so the closing parenthesis appended at the end must remain last.
    script = "! -_RunScript (" & vbCrLf
    script = script & "Option Explicit" & vbCrLf
    script = script & "'Script written by <insert name>" & vbCrLf
    script = script & "'Script copyrighted by <insert company name>" & vbCrLf
    script = script & "'Script version Wednesday, 17 November 2010 10:06:22" & vbCrLf
    script = script & "Call Main()" & vbCrLf
    script = script & "Sub Main()" & vbCrLf
    script = script & vbTab & "Dim arrLayers, arrValues(), arrResults, arrObjects, strObject, arrCheckedLayers(), boolResult, intCount, strCheckedLayer, intFalseCount" & vbCrLf
    script = script & vbTab & vbCrLf
    script = script & vbTab & "arrLayers = Rhino.GetLayers(""layer you want to select from"")" & vbCrLf
    script = script & vbTab & vbCrLf
    ' Cancelling the layer prompt exits before redraw is disabled, so nothing is left switched
    ' off.
    script = script & vbTab & "If Not isArray(arrLayers) Then" & vbCrLf
    script = script & vbTab & vbTab & "Exit Sub" & vbCrLf
    script = script & vbTab & "End If" & vbCrLf
    script = script & vbTab & vbCrLf
    ' Preselected objects are accepted, yet the selection is cleared below before filtering.
    script = script & vbTab & "arrObjects = Rhino.GetObjects(""Select objects then press return"",,False,True,True)" & vbCrLf
    script = script & vbTab & vbCrLf
    script = script & vbTab & "Rhino.EnableRedraw(False)" & vbCrLf
    script = script & vbTab & vbCrLf
    script = script & vbTab & "Rhino.UnselectAllObjects" & vbCrLf
    script = script & vbTab & "If isArray(arrObjects) Then" & vbCrLf
    script = script & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
    script = script & vbTab & vbTab & vbTab & "For Each strCheckedLayer In arrLayers" & vbCrLf
    ' Each object is checked against every chosen layer, so work grows as objects times layers.
    script = script & vbTab & vbTab & vbTab & vbTab & "If Rhino.ObjectLayer(strObject) = strCheckedLayer Then" & vbCrLf
    script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.SelectObject(strObject)" & vbCrLf
    script = script & vbTab & vbTab & vbTab & vbTab & "End If" & vbCrLf
    script = script & vbTab & vbTab & vbTab & "Next" & vbCrLf
    script = script & vbTab & vbTab & "Next" & vbCrLf
    script = script & vbTab & "End If" & vbCrLf
    script = script & vbTab & "Rhino.EnableRedraw(True)" & vbCrLf
    script = script & "End Sub" & vbCrLf
    script = script & ")"

    ' Execute the script.
    RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

    ' Success is returned whether the script selected anything or was cancelled.
    Return RMA.Rhino.IRhinoCommand.result.success
  End Function
End Class

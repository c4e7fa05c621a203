''' <summary>
''' Runs Program.Main in the same process with console input and output redirected, so a string
''' stands for what is typed at the prompt and the captured text holds the load, registration, macro
''' and result lines that the tests search.
''' </summary>
Public Class SelectByLayerTests
  ''' <summary>
  ''' Runs the stand-in Rhino on the built plug-in, typing the given lines at its prompt.
  ''' </summary>
  Private Function RunRhino(ByVal typed As String) As String
    Dim saved As TextWriter = Console.Out
    Dim output As New StringWriter()
    Console.SetIn(New StringReader(typed))
    Console.SetOut(output)
    Try
      ' Main reads until ReadLine returns Nothing, so reaching the end of the typed string ends
      ' its loop.
      Program.Main({GetType(MonkeyScriptWrapperPlugin).Assembly.Location})
    Finally
      Console.SetOut(saved)
    End Try
    Return output.ToString()
  End Function

  <Fact>
  Public Sub PlugInLoadsAndRegistersItsCommand()
    Dim output As String = RunRhino("")
    Assert.Contains("Loaded plug-in SelectByLayer 1.0 ec176d61-19e1-4c47-cd53-da8678001d37", output)
    Assert.Contains("Registered command SelectByLayer 48803376-898c-48bb-89aa-9023b8d5f951", output)
  End Sub

  <Fact>
  Public Sub SelectByLayerRunsTheMacro()
    Dim output As String = RunRhino("SelectByLayer" & vbLf)
    Dim macro As String = output.Substring(output.IndexOf("! -_RunScript (" & vbCrLf))
    Assert.Contains(vbTab & "arrLayers = Rhino.GetLayers(""layer you want to select from"")", macro)
    Assert.Contains(vbTab & "Rhino.UnselectAllObjects", macro)
    Assert.Contains("Rhino.SelectObject(strObject)", macro)
    ' The macro's own line breaks are vbCrLf, but WriteLine ends it with Environment.NewLine.
    Assert.Contains("End Sub" & vbCrLf & ")" & Environment.NewLine & "Command result: success", macro)
  End Sub
End Class

' A stand-in for Rhino, not Rhino: it loads a plug-in, registers its commands and runs them as they
' are typed at a Command: prompt. It has no RhinoScript engine: RunScript shows the macro, it does
' not run it.

Namespace RMA.Rhino
  Public MustInherit Class MRhinoUtilityPlugIn
    Public MustOverride Function PlugInID() As Guid
    Public MustOverride Function PlugInName() As String
    Public MustOverride Function PlugInVersion() As String

    ''' <summary>
    ''' Returns 1: the plug-in is loaded.
    ''' </summary>
    Public Overridable Function OnLoadPlugIn() As Integer
      Return 1
    End Function
  End Class

  Public MustInherit Class MRhinoPlugInAttributes
    Public MustOverride Function Address() As String
    Public MustOverride Function Country() As String
    Public MustOverride Function Email() As String
    Public MustOverride Function Fax() As String
    Public MustOverride Function Organization() As String
    Public MustOverride Function Phone() As String
    Public MustOverride Function UpdateURL() As String
    Public MustOverride Function Website() As String
  End Class

  Public Interface IRhinoCommandContext
  End Interface

  Public Interface IRhinoCommand
    Enum result
      success
    End Enum
  End Interface

  Public MustInherit Class MRhinoScriptCommand
    Public MustOverride Function CommandUUID() As Guid
    Public MustOverride Function EnglishCommandName() As String
    Public MustOverride Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
  End Class

  Public Class MRhinoApp
    ''' <summary>
    ''' Writes the macro to standard output instead of running it.
    ''' </summary>
    Public Sub RunScript(ByVal script As String, ByVal echo As Integer)
      Console.WriteLine(script)
    End Sub
  End Class

  Public Module RhUtil
    Dim m_App As New MRhinoApp()

    Public Function RhinoApp() As MRhinoApp
      Return m_App
    End Function
  End Module
End Namespace

Public Module Program
  Private Class CommandContext
    Implements RMA.Rhino.IRhinoCommandContext
  End Class

  ''' <summary>
  ''' Creates each class of the plug-in assembly that is a T and has a parameterless constructor.
  ''' </summary>
  Private Function Create(Of T)(ByVal plugInAssembly As Assembly) As List(Of T)
    Dim found As New List(Of T)
    For Each candidate As Type In plugInAssembly.GetTypes()
      If GetType(T).IsAssignableFrom(candidate) AndAlso Not candidate.IsAbstract AndAlso candidate.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
        found.Add(CType(Activator.CreateInstance(candidate), T))
      End If
    Next
    Return found
  End Function

  ''' <summary>
  ''' Loads the plug-in assembly named by the first argument, then runs the commands typed at the prompt.
  ''' </summary>
  Public Sub Main(ByVal args() As String)
    Dim plugInAssembly As Assembly = Assembly.LoadFrom(args(0))
    For Each plugIn As RMA.Rhino.MRhinoUtilityPlugIn In Create(Of RMA.Rhino.MRhinoUtilityPlugIn)(plugInAssembly)
      If plugIn.OnLoadPlugIn() <> 1 Then
        Console.WriteLine("Unable to load plug-in " & plugIn.PlugInName())
        Return
      End If
      Console.WriteLine("Loaded plug-in " & plugIn.PlugInName() & " " & plugIn.PlugInVersion() & " " & plugIn.PlugInID().ToString())
    Next
    For Each attributes As RMA.Rhino.MRhinoPlugInAttributes In Create(Of RMA.Rhino.MRhinoPlugInAttributes)(plugInAssembly)
      For Each member As MethodInfo In GetType(RMA.Rhino.MRhinoPlugInAttributes).GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        Console.WriteLine(member.Name & ": " & CStr(member.Invoke(attributes, Nothing)))
      Next
    Next
    Dim commands As New Dictionary(Of String, RMA.Rhino.MRhinoScriptCommand)
    For Each command As RMA.Rhino.MRhinoScriptCommand In Create(Of RMA.Rhino.MRhinoScriptCommand)(plugInAssembly)
      commands(command.EnglishCommandName()) = command
      Console.WriteLine("Registered command " & command.EnglishCommandName() & " " & command.CommandUUID().ToString())
    Next
    Do
      Console.Write("Command: ")
      Dim line As String = Console.ReadLine()
      If line Is Nothing Then Exit Do
      line = line.Trim()
      If commands.ContainsKey(line) Then
        Console.WriteLine("Command result: " & commands(line).RunCommand(New CommandContext()).ToString())
      ElseIf line <> "" Then
        Console.WriteLine("Unknown command: " & line)
      End If
    Loop
  End Sub
End Module

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs the runner on a command line and returns what it prints. Tests run one at a
''' time: the menus are Windows Forms controls, which Mono does not share between threads.</summary>
Public Module Harness
  Public Function Run(ParamArray args As String()) As String
    Dim out As New StringWriter()
    Global.Run.Runner.Execute(args, out)
    Return out.ToString().Replace(vbCrLf, vbLf)
  End Function

  ''' <summary>The items of the first output's first branch, as printed.</summary>
  Public Function Items(printed As String) As String()
    Return Items(printed, printed.Split(ChrW(10))(0).Split("("c).Last().TrimEnd(")"c))
  End Function

  ''' <summary>The items of one output's first branch, as printed.</summary>
  Public Function Items(printed As String, output As String) As String()
    Dim lines = printed.Split(ChrW(10))
    Dim start = Array.FindIndex(lines, Function(l) l.EndsWith("(" & output & ")"))
    Return lines.Skip(start + 2).TakeWhile(Function(l) l.StartsWith("    ")).Select(Function(l) l.Substring(4)).ToArray()
  End Function
End Module

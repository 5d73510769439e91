Imports System.Globalization

Public Class TimeTests
  ''' <summary>
  ''' The first argument names the output to read, its items are joined with spaces, and the
  ''' remaining arguments are the run. Pure times print on 0001-01-01. Three range steps from Jan 1
  ''' to Jan 5 fall two days apart. t=0.25 between 10:00 and 12:00 gives 10:30.
  ''' </summary>
  <Theory>
  <InlineData("D", "2024-02-29 13:45:00", "Construct Date", "Y=2024", "M=2", "D=29", "h=13", "m=45")>
  <InlineData("T", "0001-01-01 13:45:10", "Construct Time", "H=13", "M=45", "S=10")>
  <InlineData("T", "0001-01-01 01:30:00", "Construct Smooth Time", "D=1", "H=1.5")>
  <InlineData("R", "2024-02-29 13:45:30", "Combine Date & Time", "D=2024-02-29", "T=13:45:30")>
  <InlineData("s", "30", "Deconstruct Date", "D=2024-02-29 13:45:30")>
  <InlineData("R", "2024-01-01 00:00:00 2024-01-03 00:00:00 2024-01-05 00:00:00", "Date Range", "A=2024-01-01 00:00:00", "B=2024-01-05 00:00:00", "N=3")>
  <InlineData("R", "0001-01-01 10:00:00 0001-01-01 11:00:00 0001-01-01 12:00:00", "Date Range", "A=10:00", "B=12:00", "N=3")>
  <InlineData("D", "0001-01-01 10:30:00", "Interpolate Date", "A=10:00", "B=12:00", "t=0.25")>
  <InlineData("D", "2024-01-03 00:00:00", "Interpolate Date", "A=2024-01-01 00:00:00", "B=2024-01-05 00:00:00", "t=0.5")>
  Public Sub TimeJobs(output As String, expected As String, ParamArray args As String())
    Assert.Equal(expected, String.Join(" ", Items(Run(args), output)))
  End Sub

  ''' <summary>
  ''' Mixing a pure time A with a dated B is rejected. Hebrew year 2024 lies outside that calendar's
  ''' accepted range.
  ''' </summary>
  <Theory>
  <InlineData("Construct Date", "Error: February does not have 31 days", "Y=2023", "M=2", "D=31")>
  <InlineData("Construct Smooth Time", "Error: A time may not be negative", "H=-1")>
  <InlineData("Date Range", "Error: Interpolation requires both A and B to represent pure times", "A=10:00", "B=2024-01-05")>
  <InlineData("Construct Exotic Date", "Error: Valid values are between 5343 and 5999, inclusive.", "--menu", "Hebrew", "Y=2024", "M=1", "D=1")>
  Public Sub TimeErrors(name As String, message As String, ParamArray args As String())
    ' The component name is placed in front of its arguments before running.
    Assert.Contains(message, Run({name}.Concat(args).ToArray()))
  End Sub

  <Fact>
  Public Sub ConstructTimeStopsOnANegativeTotal()
    ' Only one Error line may appear. A negative total leaves T as null and reports the total-time
    ' message alone.
    Dim printed = Run("Construct Time", "H=-1")
    Assert.Equal({"<null>"}, Items(printed, "T"))
    Assert.Equal({"Error: The total number of hours, minutes and seconds must add up to a positive time"}, printed.Split(ChrW(10)).Where(Function(l) l.StartsWith("Error")).ToArray())
  End Sub

  <Fact>
  Public Sub SetCurrentDateAndTime()
    ' The two menu items set the date and time to now. The -1 to 2 minute window allows for the
    ' clock moving during the run and for the printed seconds.
    Dim printed = Items(Run("Construct Date", "--menu", "Set Current Date", "--menu", "Set Current Time"), "D")(0)
    Assert.InRange((DateTime.Now - DateTime.ParseExact(printed, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).TotalMinutes, -1, 2)
  End Sub

  <Theory>
  <InlineData("Gregorian", "2024", "2", "29", "2024-02-29")>
  <InlineData("Julian", "2024", "1", "1", "2024-01-14")>
  <InlineData("Hebrew", "5784", "1", "1", "2023-09-16")>
  <InlineData("Persian", "1403", "1", "1", "2024-03-20")>
  <InlineData("Um Al Qura", "1445", "9", "1", "2024-03-11")>
  <InlineData("Hijri", "1445", "9", "1", "2024-03-10")>
  <InlineData("Buddist (Thai)", "2567", "1", "1", "2024-01-01")>
  <InlineData("Chinese (LS)", "2024", "1", "1", "2024-02-10")>
  <InlineData("Japanese", "6", "1", "1", "2024-01-01")>
  <InlineData("Japanese (LS)", "30", "1", "1", "2048-02-14")>
  <InlineData("Korean", "4357", "1", "1", "2024-01-01")>
  <InlineData("Korean (LS)", "2024", "1", "1", "2024-02-10")>
  <InlineData("Taiwan", "113", "1", "1", "2024-01-01")>
  <InlineData("Taiwan (LS)", "113", "1", "1", "2024-02-10")>
  Public Sub ExoticDates(calendar As String, y As String, m As String, d As String, expected As String)
    ' Each calendar is chosen from the menu and reloaded, and the date is printed in Gregorian
    ' terms. For example, Julian 2024-01-01 is 2024-01-14. The message carries only the first word
    ' of the menu name.
    Dim printed = Run("Construct Exotic Date", "--menu", calendar, "--reload", "Y=" & y, "M=" & m, "D=" & d)
    Assert.Equal({expected & " 00:00:00"}, Items(printed, "T"))
    Assert.Contains("Message: " & calendar.Split(" "c)(0), printed)
  End Sub

  <Fact>
  Public Sub Calendar()
    Assert.Equal({"2024-02-29 00:00:00"}, Items(Run("Calendar", "--init", "2024-02-29")))
    ' The click picks another day on the grid, moving the selection from Feb 10 to Feb 15.
    Assert.Equal({"2024-02-15 00:00:00"}, Items(Run("Calendar", "--init", "2024-02-10", "--click", "135,155", "--reload")))
    Dim file = Path.Combine(Path.GetTempPath(), "calendar-render.png")
    Assert.Contains("Rendered " & file & ": bounds 0,0 214x262", Run("Calendar", "--init", "2024-02-10", "--render", file))
    ' A date in the first month of year 1 must still render.
    Assert.Contains("Rendered " & file, Run("Calendar", "--init", "0001-01-15", "--render", file))
  End Sub

  <Fact>
  Public Sub Clock()
    Assert.Equal({"0001-01-01 03:00:00"}, Items(Run("Clock", "--init", "03:00:00")))
    ' A quarter-turn drag at radius 50 adds 15 minutes, while one at radius 30 adds three hours.
    Assert.Equal({"0001-01-01 03:15:00"}, Items(Run("Clock", "--init", "03:00:00", "--drag", "0,-50:50,0")))
    Assert.Equal({"0001-01-01 06:00:00"}, Items(Run("Clock", "--init", "03:00:00", "--drag", "30,0:0,30")))
    ' With the second hand toggled by the menu, the 25 seconds of the init time are dropped.
    Assert.Equal({"0001-01-01 03:00:00"}, Items(Run("Clock", "--init", "03:00:25", "--menu", "Include Second Hand")))
    Dim file = Path.Combine(Path.GetTempPath(), "clock-render.png")
    ' The render bounds are centred on the origin, 80 units each way.
    Assert.Contains("Rendered " & file & ": bounds -80,-80 160x160", Run("Clock", "--init", "15:10:20", "--render", file))
  End Sub
End Class

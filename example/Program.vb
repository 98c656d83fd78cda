''' <summary>
''' Plays the host: creates a stop, sets its parameters, feeds it the bars of a file
''' (yyyy-MM-dd,equity a line) and prints what it says for each bar.
''' </summary>
Module Program

    ''' <summary>
    ''' Each name here is also a class name in the stop assembly, so checking a user's pick against
    ''' this list keeps the lookup to known stops.
    ''' </summary>
    Private ReadOnly asStops() As String = {"pmPortPercentTrailing", "pmPortProfitTarget", "pmPortStopLoss"}

    Function Main(ByVal args() As String) As Integer
        ' Fewer than two arguments or an unknown stop name prints the usage and ends with exit
        ' code 2.
        If args.Length < 2 OrElse Array.IndexOf(asStops, args(0)) < 0 Then
            Console.Error.WriteLine("usage: dotnet run --project example -- <stop> <bars file> [Name=Value ...]")
            Console.Error.WriteLine("stops: " & String.Join(", ", asStops))
            Return 2
        End If

        ' The host knows a plug-in by its class name in the pmPortfolioStop assembly.
        Dim oStop As pmInterface.pmPortfolioStopBase = CType(Activator.CreateInstance(
            GetType(pmPortfolioStop.pmPortStopLoss).Assembly.GetType("pmPortfolioStop." & args(0))), pmInterface.pmPortfolioStopBase)
        For Each sArg As String In args.Skip(2)
            ' Splitting at the first "=" only keeps any later "=" inside the value.
            Dim asPair() As String = sArg.Split("="c, 2)
            ' Each setting makes the stop recalculate its control values, so all settings apply
            ' before the first bar.
            oStop.SetParameterValue(asPair(0), asPair(1))
        Next

        Console.WriteLine(oStop.StrategyName)
        Console.WriteLine(oStop.StrategyDescription)
        For Each Param As pmInterface.pmExData.exParameter In oStop.Parameters
            Console.WriteLine("  " & Param.Name & "=" & Param.Value & "  " & Param.Description.Trim())
        Next
        Console.WriteLine()

        Console.WriteLine("date            equity  period  trading  reason")
        ' Each line is a date and an equity. The date parses only as yyyy-MM-dd, and the equity
        ' uses the invariant culture, so "1.5" reads as 1.5 in any locale.
        For Each sLine As String In IO.File.ReadLines(args(1))
            Dim asField() As String = sLine.Split(","c)
            Dim Bar As New pmInterface.pmExData.exPortfolioEquityRecord(
                Date.ParseExact(asField(0), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture),
                Double.Parse(asField(1), Globalization.CultureInfo.InvariantCulture))
            ' ProcessBar marks a period start, lifts the last period's block, and appends this
            ' bar's trace values to the log.
            Dim sReason As String = oStop.ProcessBar(Bar)
            ' "new" marks the first bar of a period; BLOCKED holds until the next period starts.
            Console.WriteLine(Bar.BarDate.ToString("yyyy-MM-dd") & Bar.Equity.ToString().PadLeft(12) &
                              If(oStop.FirstBarOfPeriod, "  new   ", "        ") &
                              If(oStop.BlockTrading, "  BLOCKED", "  open   ") & "  " & sReason)
        Next
        Console.WriteLine()
        Console.WriteLine("trace values written to " & oStop.LogFileName)
        Return 0
    End Function

End Module

''' <summary>
''' Drives the three stops the way the host does: parameters by name, then dated bars through
''' ProcessBar. The bars start on Monday 2026-11-02, so week two starts on 2026-11-09.
''' </summary>
Public Class PortfolioStopTests

    ''' <summary>Feeds one bar a day from dStart and returns the last bar's trigger reason.</summary>
    Private Shared Function Feed(ByVal oStop As pmInterface.pmPortfolioStopBase, ByVal dStart As Date,
                                 ByVal ParamArray adEquity() As Double) As String
        Dim sReason As String = ""
        For i As Integer = 0 To adEquity.Length - 1
            sReason = oStop.ProcessBar(New pmInterface.pmExData.exPortfolioEquityRecord(dStart.AddDays(i), adEquity(i)))
        Next
        Return sReason
    End Function

    <Fact>
    Public Sub PercentTrailing_ArmsAboveTargetAndFiresOnPullBackFromPeak()
        Dim oStop As New pmPortPercentTrailing()
        Feed(oStop, #11/2/2026#, 100000, 102500, 103000)
        Assert.False(oStop.BlockTrading)

        Dim sReason As String = Feed(oStop, #11/5/2026#, 102400)
        Assert.True(oStop.BlockTrading)
        Assert.Equal("Base=100000, Current=102400, PeakProfit=3.00%, CurrentProfit=2.40%, TrailingTarget=0.50%", sReason)
    End Sub

    <Theory>
    <InlineData("TRUE", "2", 102100, "Base=100000, Current=102100, Profit=2.10%, Target=2.00%")>
    <InlineData("FALSE", "1500", 101600, "Base=100000, Current=101600, Profit=1600, Target=1500")>
    Public Sub ProfitTarget_BlocksOnceProfitPassesTarget(ByVal sAsPercent As String, ByVal sTarget As String,
                                                         ByVal dEquity As Double, ByVal sExpected As String)
        Dim oStop As New pmPortProfitTarget()
        oStop.SetParameterValue("PrftAsPercent", sAsPercent)
        oStop.SetParameterValue("PrftTarget", sTarget)
        Assert.Equal(sExpected, Feed(oStop, #11/2/2026#, 100000, dEquity))
        Assert.True(oStop.BlockTrading)

        ' The reason is given only while profit is past the target; the block stays.
        Assert.Equal("", Feed(oStop, #11/4/2026#, 100000))
        Assert.True(oStop.BlockTrading)
    End Sub

    <Theory>
    <InlineData("TRUE", "2", 97500, "Base=100000, Current=97500, Loss=2.50%, Target=2.00%")>
    <InlineData("FALSE", "1500", 97900, "Base=100000, Current=97900, Loss=2100, Target=1500")>
    Public Sub StopLoss_BlocksOnceLossPassesTarget(ByVal sAsPercent As String, ByVal sTarget As String,
                                                   ByVal dEquity As Double, ByVal sExpected As String)
        Dim oStop As New pmPortStopLoss()
        oStop.SetParameterValue("LossAsPercent", sAsPercent)
        oStop.SetParameterValue("LossTarget", sTarget)
        Assert.Equal(sExpected, Feed(oStop, #11/2/2026#, 100000, dEquity))
        Assert.True(oStop.BlockTrading)
    End Sub

    <Fact>
    Public Sub Description_ShowsTargetsAndPeriodWordAfterParameterChange()
        Dim oTrailing As New pmPortPercentTrailing()
        Assert.Equal("Percent Trailing Stop", oTrailing.StrategyName)
        oTrailing.SetParameterValue("Period", "3")
        Assert.Equal("Percent Trailing Stop. Profit Target set at 2.0 each day, and " & vbLf & "  trailing stop is 0.5%.",
                     oTrailing.StrategyDescription)

        Dim oStopLoss As New pmPortStopLoss()
        Assert.Equal({"LossTarget", "Period", "LossAsPercent"}, oStopLoss.Parameters.Select(Function(p) p.Name))
        oStopLoss.SetParameterValue("LossAsPercent", "false")
        oStopLoss.SetParameterValue("LossTarget", "1500")
        oStopLoss.SetParameterValue("Period", "1")
        Assert.Equal("Loss Target set at 1500 each month. Upon reaching the daily target," & vbLf &
                     "the portfolio is set to Closeout-Only for remainder of period.", oStopLoss.StrategyDescription)
    End Sub

    <Fact>
    Public Sub Trace_WritesEachBarsValuesToTheLog()
        Dim oStop As New pmPortStopLoss()
        IO.File.Delete(oStop.LogFileName)
        Feed(oStop, #11/2/2026#, 100000, 97500)

        Dim asLines() As String = IO.File.ReadAllLines(oStop.LogFileName)
        Assert.Equal(2, asLines.Length)
        Assert.Equal("2026-11-03,SLBaseEquity=100000,SLCurrentEquity=97500,SLNewPeriod=False,StopLossTarget=0.02," &
                     "CurrentLoss=0.025,SLBlockTrading=True,SLTrigger=True", asLines(1))
    End Sub

    <Fact>
    Public Sub EqualToTarget_NeitherTriggersNorArms()
        ' Equal to the 2% target does not arm the trailing stop, so the 1% pull-back that
        ' follows does not fire it.
        Dim oTrailing As New pmPortPercentTrailing()
        Feed(oTrailing, #11/2/2026#, 100000, 102000, 101000)
        Assert.False(oTrailing.BlockTrading)

        Dim oProfit As New pmPortProfitTarget()
        Feed(oProfit, #11/2/2026#, 100000, 102000)
        Assert.False(oProfit.BlockTrading)

        Dim oLoss As New pmPortStopLoss()
        Feed(oLoss, #11/2/2026#, 100000, 98000)
        Assert.False(oLoss.BlockTrading)
    End Sub

    <Fact>
    Public Sub NewPeriod_LiftsBlockAndResetsBaseAndPeak()
        ' Week one peaks at 5% and fires at 4%. In week two, against base 104000, the dip to
        ' 103000 fires only if still armed or judged on the old base, and 106100 after the 2.4%
        ' peak fires only if the old 5% peak is kept.
        Dim oTrailing As New pmPortPercentTrailing()
        Feed(oTrailing, #11/2/2026#, 100000, 105000, 104000)
        Assert.True(oTrailing.BlockTrading)
        Assert.Equal("", Feed(oTrailing, #11/9/2026#, 104000, 103000, 106500, 106100))
        Assert.False(oTrailing.BlockTrading)

        ' Against week one's base these would be a 4% profit and a 4% loss.
        Dim oProfit As New pmPortProfitTarget()
        Feed(oProfit, #11/2/2026#, 100000, 103000)
        Assert.True(oProfit.BlockTrading)
        Feed(oProfit, #11/9/2026#, 103000, 104000)
        Assert.False(oProfit.BlockTrading)

        Dim oLoss As New pmPortStopLoss()
        Feed(oLoss, #11/2/2026#, 100000, 97000)
        Assert.True(oLoss.BlockTrading)
        Feed(oLoss, #11/9/2026#, 97000, 96000)
        Assert.False(oLoss.BlockTrading)
    End Sub

End Class

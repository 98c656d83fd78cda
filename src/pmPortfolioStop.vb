''' <summary>
''' Three portfolio-level stops that watch total portfolio equity bar by bar and, once a threshold
''' is crossed, set the inherited bBlockTrading flag and record a trigger reason, which
''' ProcessPortfolioBar returns. Each class keeps a base equity level that is seeded on the first
''' bar it sees and re-seeded whenever the base class reports FirstBarOfPeriod, so gains and losses
''' are measured from the start of the current period. pmPortPercentTrailing arms itself once period
''' profit exceeds a target and then fires when profit falls back from its period peak by more than
''' a trailing amount. pmPortProfitTarget fires on a gain above a target, and pmPortStopLoss fires
''' on a drop below the base, each either as a fraction or in absolute equity units. Parameters
''' registered by name in SetInitialValues are read back by the same names in
''' RecalcControlVariables, so the names must stay in step.
''' </summary>
Public Class pmPortPercentTrailing
    Inherits pmInterface.pmPortfolioStopBase

    ''' <summary>
    ''' Profit fraction that arms the trailing stop, for example a parameter of 2 becomes 0.02.
    ''' </summary>
    Private dPctProfitTarget As Double
    Private dTrailingPct As Double
    ''' <summary>
    ''' Highest profit fraction reached so far in the current period. It starts at 0, so a period
    ''' that only loses keeps a peak of 0.
    ''' </summary>
    Private dPeakPeriodPct As Double = 0
    Private iPeriod As Integer = 2
    Private currentLevel As Double = 0
    ''' <summary>
    ''' Whether the profit target has been reached in this period. It stays True until the next
    ''' period starts.
    ''' </summary>
    Private bTriggerPointHit As Boolean = False

    Public Sub New()
    End Sub

    Public Overrides Function ProcessPortfolioBar(ByVal PortEq As pmInterface.pmExData.exPortfolioEquityRecord) _
                        As String
        Dim currentProfitPct As Double = 0
        Dim bTriggerStop As Boolean = False
        Dim sMsg As String

        ' A base of 0 means no bar has been seen yet, so the first equity value becomes the base
        ' and gives the division below a denominator.
        If currentLevel = 0 Then currentLevel = PortEq.Equity
        ' A new period resets the base, the peak and the armed state together, so each period is
        ' judged only on its own bars.
        If (FirstBarOfPeriod) Then
            currentLevel = PortEq.Equity
            bTriggerPointHit = False
            dPeakPeriodPct = 0
        End If
        ' Profit as a fraction of the base, for example base 100000 and equity 103000 give 0.03.
        currentProfitPct = (PortEq.Equity - currentLevel) / currentLevel
        If currentProfitPct > dPeakPeriodPct Then dPeakPeriodPct = currentProfitPct

        ClearTraceValues()
        AddTraceValue("BaseEquity", currentLevel.ToString)
        AddTraceValue("CurrentEquity", PortEq.Equity.ToString)
        AddTraceValue("NewPeriod", FirstBarOfPeriod.ToString)
        AddTraceValue("PeakProfit", dPeakPeriodPct.ToString)
        AddTraceValue("CurrentProfit", currentProfitPct.ToString)

        ' has the profit target been achieved?
        If currentProfitPct > dPctProfitTarget Then
            ' Reaching the target only arms the stop and does not block trading. The flag is never
            ' cleared inside the period, so the trailing check keeps running even if profit drops
            ' back below the target.
            bTriggerPointHit = True
        End If
        AddTraceValue("TriggerPointHit", bTriggerPointHit.ToString)

        ' if we are past the trigger point, check if the trailing stop has been hit.
        Dim TrailingStopDelta As Double = 0
        If bTriggerPointHit Then
            ' trigger once current profit drops below trailing stop point
            TrailingStopDelta = dPeakPeriodPct - currentProfitPct
            ' The comparison is strict. Continuing the example, 0.006 exceeds the default 0.005,
            ' so the stop fires. A delta of exactly 0.005 would not.
            If TrailingStopDelta > dTrailingPct Then
                bTriggerStop = True
                bBlockTrading = True
                sMsg = "Base=" & currentLevel.ToString _
                        & ", Current=" & PortEq.Equity.ToString _
                        & ", PeakProfit=" & dPeakPeriodPct.ToString("#0.00%") _
                        & ", CurrentProfit=" & currentProfitPct.ToString("#0.00%") _
                        & ", TrailingTarget=" & dTrailingPct.ToString("#0.00%")
                SetTriggerReason(sMsg)
            End If
        End If


        AddTraceValue("PctFromPeak", TrailingStopDelta.ToString)
        AddTraceValue("PctTBlockTrading", bBlockTrading.ToString)
        AddTraceValue("PctTTrigger", bTriggerStop.ToString)

        Return TriggerReason
    End Function

    Protected Overrides Sub RecalcControlVariables()
        ' Both parameters are entered as percentages and divided by 100 so they compare directly
        ' with the profit fractions computed per bar.
        dPctProfitTarget = GetParameterNumericValue("PctPrftTarget") / 100
        dTrailingPct = GetParameterNumericValue("PctTrailingStop") / 100
        iPeriod = GetParameterNumericValue("Period")
        Dim PeriodName As String
        ' Period codes map to names for the description: 1 is month, 2 is week, 3 is day, and any
        ' other value gets a generic name.
        Select Case iPeriod
            Case 1 : PeriodName = My.Resources.STR_MONTH
            Case 2 : PeriodName = My.Resources.STR_WEEK
            Case 3 : PeriodName = My.Resources.STR_DAY
            Case Else : PeriodName = My.Resources.STR_PERIOD
        End Select
        ' Multiplies the fractions back by 100 with one decimal, so the defaults show as 2.0 and
        ' 0.5.
        StrategyDescription = String.Format(My.Resources.STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP_FORMAT,
                                            (dPctProfitTarget * 100).ToString("#0.0"),
                                            PeriodName,
                                            (dTrailingPct * 100).ToString("#0.0"))
    End Sub

    Protected Overrides Sub SetInitialValues()
        StrategyName = My.Resources.STR_STRATEGY_NAME_PORTFOLIO_PERCENT_TRAILING_STOP
        StrategyDescription = My.Resources.STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP
        LogFileName = "pmPortPercentTrailing.log"

        ' Defaults are given as strings: a 2% target, a 0.5% trailing distance and period code 2.
        AddParameter("PctPrftTarget", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PCT_PRFT_TARGET, "2")
        AddParameter("PctTrailingStop", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PCT_TRAILING_STOP, ".5")
        AddParameter("Period", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PERIOD, "2")
    End Sub


End Class


Public Class pmPortProfitTarget
    Inherits pmInterface.pmPortfolioStopBase

    Private dTarget As Double
    Private iPeriod As Integer
    Private asPercent As Boolean
    Private currentLevel As Double = 0

    Public Sub New()
    End Sub

    Public Overrides Function ProcessPortfolioBar(ByVal PortEq As pmInterface.pmExData.exPortfolioEquityRecord) _
                        As String
        Dim currentProfit As Double = 0
        Dim bTriggerStop As Boolean = False
        Dim sMsg As String

        ' Clears the reason on every bar, so the returned string is empty unless this bar crossed
        ' the target.
        SetTriggerReason("")
        If currentLevel = 0 Then currentLevel = PortEq.Equity
        If (FirstBarOfPeriod) Then currentLevel = PortEq.Equity

        ' In percent mode profit is a fraction of the base; otherwise it is the raw equity
        ' difference. For example, base 50000 and equity 51500 give 0.03 or 1500.
        If asPercent Then
            currentProfit = (PortEq.Equity - currentLevel) / currentLevel
        Else
            currentProfit = PortEq.Equity - currentLevel
        End If

        ClearTraceValues()
        AddTraceValue("PTBaseEquity", currentLevel.ToString)
        AddTraceValue("PTCurrentEquity", PortEq.Equity.ToString)
        AddTraceValue("PTNewPeriod", FirstBarOfPeriod.ToString)
        AddTraceValue("ProfitTarget", dTarget.ToString)
        AddTraceValue("CurrentProfit", currentProfit.ToString)

        ' Strict comparison: in percent mode with the default target of 0.02, the 0.03 above
        ' fires, while exactly 0.02 does not.
        If currentProfit > dTarget Then
            bTriggerStop = True
            bBlockTrading = True
            sMsg = "Base=" & currentLevel.ToString _
                   & ", Current=" & PortEq.Equity.ToString _
                   & ", Profit=" & If(asPercent, currentProfit.ToString("#0.00%"), currentProfit.ToString) _
                   & ", Target=" & If(asPercent, dTarget.ToString("#0.00%"), dTarget.ToString)
            SetTriggerReason(sMsg)
        End If

        AddTraceValue("PTBlockTrading", bBlockTrading.ToString)
        AddTraceValue("PTTrigger", bTriggerStop.ToString)

        Return TriggerReason
    End Function

    Protected Overrides Sub RecalcControlVariables()
        dTarget = GetParameterNumericValue("PrftTarget")
        iPeriod = GetParameterNumericValue("Period")
        asPercent = GetParameterBooleanValue("PrftAsPercent")
        ' Only percent mode divides by 100, so in absolute mode the default 2 means a gain of 2
        ' equity units.
        If asPercent Then dTarget = dTarget / 100

        Dim ProfitTargetString As String
        If asPercent Then
            ' Rebuilds a percent string with one decimal for the description, while the absolute
            ' target is shown as entered.
            ProfitTargetString = (dTarget * 100).ToString("#0.0") & "%"
        Else
            ProfitTargetString = dTarget.ToString
        End If

        Dim PeriodName As String
        Select Case iPeriod
            Case 1 : PeriodName = My.Resources.STR_MONTH
            Case 2 : PeriodName = My.Resources.STR_WEEK
            Case 3 : PeriodName = My.Resources.STR_DAY
            Case Else : PeriodName = My.Resources.STR_PERIOD
        End Select

        StrategyDescription = String.Format(My.Resources.STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET_FORMAT,
                                             ProfitTargetString, PeriodName)
    End Sub

    Protected Overrides Sub SetInitialValues()
        StrategyName = My.Resources.STR_STRATEGY_NAME_PORTFOLIO_PROFIT_TARGET
        StrategyDescription = My.Resources.STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET
        LogFileName = "pmPortProfitTarget.log"

        AddParameter("PrftTarget", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PROFIT_TARGET, "2")
        AddParameter("Period", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PERIOD, "2")
        AddParameter("PrftAsPercent", pmInterface.pmExData.exParamType.Bool, My.Resources.STR_PARAM_DESC_PROFIT_TARGET_AS_PERCENT, "TRUE")
    End Sub

End Class

Public Class pmPortStopLoss
    Inherits pmInterface.pmPortfolioStopBase

    Private dTarget As Double
    Private iPeriod As Integer
    Private asPercent As Boolean
    Private currentLevel As Double = 0

    Public Sub New()
    End Sub


    Public Overrides Function ProcessPortfolioBar(ByVal PortEq As pmInterface.pmExData.exPortfolioEquityRecord) _
                        As String
        Dim currentLoss As Double = 0
        Dim bTriggerStop As Boolean = False
        Dim sMsg As String

        ' Clearing the reason first means a non-empty return value signals a trigger on this bar
        ' only.
        SetTriggerReason("")
        If currentLevel = 0 Then currentLevel = PortEq.Equity
        If (FirstBarOfPeriod) Then currentLevel = PortEq.Equity

        If asPercent Then
            ' Loss is positive when equity is below the base, so any gain gives a negative value
            ' and can never fire. For example, base 50000 and equity 48500 give 0.03 in percent
            ' mode.
            currentLoss = (currentLevel - PortEq.Equity) / currentLevel
        Else
            currentLoss = currentLevel - PortEq.Equity
        End If

        ClearTraceValues()
        AddTraceValue("SLBaseEquity", currentLevel.ToString)
        AddTraceValue("SLCurrentEquity", PortEq.Equity.ToString)
        AddTraceValue("SLNewPeriod", FirstBarOfPeriod.ToString)
        AddTraceValue("StopLossTarget", dTarget.ToString)
        AddTraceValue("CurrentLoss", currentLoss.ToString)

        ' With the default percent target of 0.02, the 0.03 loss above fires. A loss of exactly
        ' 0.02 does not fire.
        If currentLoss > dTarget Then
            bTriggerStop = True
            bBlockTrading = True
            sMsg = "Base=" & currentLevel.ToString _
                   & ", Current=" & PortEq.Equity.ToString _
                   & ", Loss=" & If(asPercent, currentLoss.ToString("#0.00%"), currentLoss.ToString) _
                   & ", Target=" & If(asPercent, dTarget.ToString("#0.00%"), dTarget.ToString)
            SetTriggerReason(sMsg)
        End If

        AddTraceValue("SLBlockTrading", bBlockTrading.ToString)
        AddTraceValue("SLTrigger", bTriggerStop.ToString)

        Return TriggerReason
    End Function

    Protected Overrides Sub RecalcControlVariables()
        dTarget = GetParameterNumericValue("LossTarget")
        iPeriod = GetParameterNumericValue("Period")
        asPercent = GetParameterBooleanValue("LossAsPercent")
        ' Mirrors the profit target: percent mode stores a fraction, and absolute mode keeps the
        ' target in equity units.
        If asPercent Then dTarget = dTarget / 100

        Dim LossTargetString As String
        If asPercent Then
            LossTargetString = (dTarget * 100).ToString("#0.0") & "%"
        Else
            LossTargetString = dTarget
        End If

        Dim PeriodName As String
        Select Case iPeriod
            Case 1 : PeriodName = My.Resources.STR_MONTH
            Case 2 : PeriodName = My.Resources.STR_WEEK
            Case 3 : PeriodName = My.Resources.STR_DAY
            Case Else : PeriodName = My.Resources.STR_PERIOD
        End Select

        StrategyDescription = String.Format(My.Resources.STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS_FORMAT,
                                            LossTargetString, PeriodName)
    End Sub

    Protected Overrides Sub SetInitialValues()
        StrategyName = My.Resources.STR_STRATEGY_NAME_PORTFOLIO_STOP_LOSS
        StrategyDescription = My.Resources.STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS
        LogFileName = "pmPortfolioStop.log"

        ' Defaults are a 2% loss limit, period code 2 and percent mode on.
        AddParameter("LossTarget", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_LOSS_TARGET, "2")
        AddParameter("Period", pmInterface.pmExData.exParamType.Numeric, My.Resources.STR_PARAM_DESC_PERIOD, "2")
        AddParameter("LossAsPercent", pmInterface.pmExData.exParamType.Bool, My.Resources.STR_PARAM_DESC_LOSS_AS_PERCENT, "TRUE")
    End Sub

End Class

' Stand-in for the host trading program's pmInterface library, which is not part of this project:
' only what the pmPortfolioStop classes and a host that drives them use.

''' <summary>
''' Base of a portfolio stop. The host creates the stop, sets its parameters by name and feeds it
''' one dated equity bar at a time through ProcessBar.
''' </summary>
Public MustInherit Class pmPortfolioStopBase

    ''' <summary>Set by the stops; read by the host through BlockTrading.</summary>
    Protected bBlockTrading As Boolean = False

    Private sTriggerReason As String = ""
    Private bFirstBarOfPeriod As Boolean = False
    Private bHasBar As Boolean = False
    Private dLastBarDate As Date
    Private alParameters As New List(Of pmExData.exParameter)
    Private alTraceValues As New List(Of String)

    Public Property StrategyName As String
    Public Property StrategyDescription As String
    Public Property LogFileName As String

    Public Sub New()
        ' The defaults given to AddParameter take effect at once.
        SetInitialValues()
        RecalcControlVariables()
    End Sub

    Public MustOverride Function ProcessPortfolioBar(ByVal PortEq As pmExData.exPortfolioEquityRecord) As String
    Protected MustOverride Sub RecalcControlVariables()
    Protected MustOverride Sub SetInitialValues()

    Public ReadOnly Property BlockTrading As Boolean
        Get
            Return bBlockTrading
        End Get
    End Property

    Public ReadOnly Property TriggerReason As String
        Get
            Return sTriggerReason
        End Get
    End Property

    ''' <summary>True while the current bar is the first of a new period.</summary>
    Public ReadOnly Property FirstBarOfPeriod As Boolean
        Get
            Return bFirstBarOfPeriod
        End Get
    End Property

    ''' <summary>The parameters in the order the stop added them.</summary>
    Public ReadOnly Property Parameters As IReadOnlyList(Of pmExData.exParameter)
        Get
            Return alParameters
        End Get
    End Property

    ''' <summary>
    ''' The host's call to change a parameter; the stop then recalculates its control values.
    ''' </summary>
    Public Sub SetParameterValue(ByVal sName As String, ByVal sValue As String)
        FindParameter(sName).Value = sValue
        RecalcControlVariables()
    End Sub

    ''' <summary>
    ''' The host's call for each bar: marks a period start, lets the stop judge the bar, appends
    ''' the bar's trace values to LogFileName and returns the trigger reason.
    ''' </summary>
    Public Function ProcessBar(ByVal PortEq As pmExData.exPortfolioEquityRecord) As String
        ' The first bar processed has no previous bar, so it starts no period.
        bFirstBarOfPeriod = bHasBar AndAlso PeriodStart(PortEq.BarDate) <> PeriodStart(dLastBarDate)
        bHasBar = True
        dLastBarDate = PortEq.BarDate
        ' A block holds for the remainder of its period only.
        If bFirstBarOfPeriod Then
            bBlockTrading = False
            sTriggerReason = ""
        End If

        Dim sReason As String = ProcessPortfolioBar(PortEq)
        IO.File.AppendAllText(LogFileName, PortEq.BarDate.ToString("yyyy-MM-dd") & "," &
                              String.Join(",", alTraceValues) & Environment.NewLine)
        Return sReason
    End Function

    Protected Sub SetTriggerReason(ByVal sReason As String)
        sTriggerReason = sReason
    End Sub

    Protected Sub ClearTraceValues()
        alTraceValues.Clear()
    End Sub

    Protected Sub AddTraceValue(ByVal sName As String, ByVal sValue As String)
        alTraceValues.Add(sName & "=" & sValue)
    End Sub

    Protected Sub AddParameter(ByVal sName As String, ByVal ParamType As pmExData.exParamType,
                               ByVal sDescription As String, ByVal sDefault As String)
        alParameters.Add(New pmExData.exParameter With {
            .Name = sName, .ParamType = ParamType, .Description = sDescription, .Value = sDefault})
    End Sub

    ''' <summary>Numeric values use the invariant culture, so ".5" is 0.5 anywhere.</summary>
    Protected Function GetParameterNumericValue(ByVal sName As String) As Double
        Return Double.Parse(FindParameter(sName).Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>TRUE or FALSE, in any case.</summary>
    Protected Function GetParameterBooleanValue(ByVal sName As String) As Boolean
        Return Boolean.Parse(FindParameter(sName).Value)
    End Function

    Private Function FindParameter(ByVal sName As String) As pmExData.exParameter
        Dim Param As pmExData.exParameter = alParameters.Find(Function(p) p.Name = sName)
        If Param Is Nothing Then Throw New ArgumentException("Unknown parameter: " & sName)
        Return Param
    End Function

    ''' <summary>
    ''' The first day of the period that a date lies in, by the "Period" parameter: 1 calendar
    ''' month, 2 week starting Monday, 3 day; any other value is one period that never ends.
    ''' </summary>
    Private Function PeriodStart(ByVal dDate As Date) As Date
        Select Case CInt(GetParameterNumericValue("Period"))
            Case 1 : Return New Date(dDate.Year, dDate.Month, 1)
            Case 2 : Return dDate.Date.AddDays(-((dDate.DayOfWeek + 6) Mod 7))
            Case 3 : Return dDate.Date
            Case Else : Return Date.MinValue
        End Select
    End Function

End Class

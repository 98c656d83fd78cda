' Stand-in for the host trading program's pmInterface library, which is not part of this project:
' only what the pmPortfolioStop classes and a host that drives them use.

''' <summary>
''' Data types that the host and its plug-ins exchange.
''' </summary>
Public Class pmExData

    ''' <summary>
    ''' How the host reads a parameter's value.
    ''' </summary>
    Public Enum exParamType
        Numeric
        Bool
    End Enum

    ''' <summary>
    ''' One bar of portfolio equity. The date tells the host which period the bar lies in.
    ''' </summary>
    Public Structure exPortfolioEquityRecord
        Public BarDate As Date
        Public Equity As Double

        Public Sub New(ByVal dBarDate As Date, ByVal dEquity As Double)
            BarDate = dBarDate
            Equity = dEquity
        End Sub
    End Structure

    ''' <summary>
    ''' A plug-in's parameter as the host shows it to its user; the value is kept as entered.
    ''' </summary>
    Public Class exParameter
        Public Name As String
        Public ParamType As exParamType
        Public Description As String
        Public Value As String
    End Class

End Class

Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("pmPortfolioStop.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to day.
        '''</summary>
        Friend ReadOnly Property STR_DAY() As String
            Get
                Return ResourceManager.GetString("STR_DAY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to month.
        '''</summary>
        Friend ReadOnly Property STR_MONTH() As String
            Get
                Return ResourceManager.GetString("STR_MONTH", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to If true, model parameter value [LossTarget] is a percentage loss value.
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_LOSS_AS_PERCENT() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_LOSS_AS_PERCENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dollar amount of loss that if reached triggers the portfolio to stop trading..
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_LOSS_TARGET() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_LOSS_TARGET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Percentage profit target.
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_PCT_PRFT_TARGET() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_PCT_PRFT_TARGET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Percentage value trailing stop value.
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_PCT_TRAILING_STOP() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_PCT_TRAILING_STOP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  
        '''Defines the period over which the stop limits are checked. 1 = Month, 2=Week, 3=Day. 
        '''.
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_PERIOD() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_PERIOD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dollar amount of gain that if reached triggers the portfolio to stop trading..
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_PROFIT_TARGET() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_PROFIT_TARGET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to If true, model parameter value [ProfitTarget] is a percentage profit value.
        '''</summary>
        Friend ReadOnly Property STR_PARAM_DESC_PROFIT_TARGET_AS_PERCENT() As String
            Get
                Return ResourceManager.GetString("STR_PARAM_DESC_PROFIT_TARGET_AS_PERCENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to period.
        '''</summary>
        Friend ReadOnly Property STR_PERIOD() As String
            Get
                Return ResourceManager.GetString("STR_PERIOD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Portfolio Percent Trailing Stop.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Percent Trailing Stop. Profit Target set at {0} each {1}, and 
        '''  trailing stop is {2}%..
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP_FORMAT() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_PERCENT_TRAILING_STOP_FORMAT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Portfolio Profit Target.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Profit Target set at {0} each {1}. Upon reaching the daily target,
        '''the portfolio is set to Closeout-Only for remainder of period..
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET_FORMAT() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_PROFIT_TARGET_FORMAT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Portfolio Stop Loss.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Loss Target set at {0} each {1}. Upon reaching the daily target,
        '''the portfolio is set to Closeout-Only for remainder of period..
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS_FORMAT() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_DESC_PORTFOLIO_STOP_LOSS_FORMAT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Percent Trailing Stop.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_NAME_PORTFOLIO_PERCENT_TRAILING_STOP() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_NAME_PORTFOLIO_PERCENT_TRAILING_STOP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Profit Target.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_NAME_PORTFOLIO_PROFIT_TARGET() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_NAME_PORTFOLIO_PROFIT_TARGET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Stop Loss.
        '''</summary>
        Friend ReadOnly Property STR_STRATEGY_NAME_PORTFOLIO_STOP_LOSS() As String
            Get
                Return ResourceManager.GetString("STR_STRATEGY_NAME_PORTFOLIO_STOP_LOSS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to week.
        '''</summary>
        Friend ReadOnly Property STR_WEEK() As String
            Get
                Return ResourceManager.GetString("STR_WEEK", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

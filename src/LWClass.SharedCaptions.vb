' Holds fixed, shared caption tables for settings such as alerts, limit orders, grouping and
' margin cuts. Each array has four entries in one order: English, Traditional Chinese, Simplified
' Chinese, then English again.
Partial Public Class LWClass

    '' 2008/04/03-1



    Public Shared NearAlert() As String = {"Near Alert", "提示價差", "提示价差", "Near Alert"}
    ''' <summary>
    ''' These arrays are Shared but not ReadOnly, so assigning to any element changes that caption
    ''' for all code using this class.
    ''' </summary>
    Public Shared LimitOrderMakeupValue() As String = {"Limit Order Makeup Value", "限價單標記差值", "限价单标记差值", "Limit Order Makeup Value"}
    Public Shared DefaultGroup() As String = {"Default Group", "默認分組", "默认分组", "Default Group"}
    Public Shared AutoDealLimitOrder() As String = {"Auto Deal Limit Order", "限價單自動成交", "限价单自动成交", "Auto Deal Limit Order"}
    Public Shared AutoMarginCut() As String = {"Auto Margin Cut", "自動斬倉", "自动斩仓", "Auto Margin Cut"}
    Public Shared AutoDeleteOneDayLimitOrder() As String = {"Auto Delete One DayLimitOrder", "自動刪除一日限價", "自动删除一日限价", "Auto Delete One DayLimitOrder"}
    Public Shared AutoDeleteOneWeekLimit() As String = {"Auto Delete One Week Limit", "自動刪除一週限價", "自动删除一周限价", "Auto Delete One Week Limit"}

    'Menu Caption

    ''Account Statement 

    ' g_Lang For Re-Write OpenSource

    'Server Message Language

    '' DemoPlatformDealingOnlyWithVirtualMoney

End Class

' Holds the user-interface text of a charting program in three languages: each public String array
' receives English, Traditional Chinese and Simplified Chinese at indexes 0, 1 and 2. L stores a
' language index and wraps 3 back to 0. The constructor must call Ch before SetAllInd. Ch builds
' the TC and SC name tables, indexed by indicator ID, and SetAllInd, through SetInd, reads them to
' fill IndicatorID and IndicatorWords in menu order. The period names and menu captions are
' literals assigned in the constructor.
Imports System

#Region "LWC Class"
Public Class LWCClass

    ''' <summary>
    ''' Each of these arrays is assigned a three-element literal in the constructor, so the 0, 1 and
    ''' 2 positions line up with the values that L keeps after its wrap. They stay Nothing until New
    ''' has run.
    ''' </summary>
    Public NewChart(), System_(), File(), SaveChartAsBitmap(), SaveIndicator(), LoadIndicator(), PrintChart(), Exit_(), View(), ScaleType(), ScaleAlignment(), Grids() As String
    Public SetYScale(), ResetYScale(), ShowCrossHairs(), SemiLog(), Linear(), AlignRight(), AlignLeft(), ShowXGrid(), ShowYGrid() As String
    Public Drawing(), AddLineStudy(), AddSymbolObjects(), AddShapes(), Line(), Fibonacci(), Channel(), TrendLine(), HorizontalLine() As String
    Public SpeedLines(), GannFan(), QuadrantLines(), Arcs(), Fan(), Retracements(), TimeZones(), ErrorChannels(), TironeLevels(), RaffRegression() As String
    Public BuySymbol(), SellSymbol(), ExitSymbol(), TextObject(), BMPSymbol(), Ellipse(), Rectangle() As String
    Public Colors(), Dark(), Light(), Indicator(), Trend(), Oscillator(), Index(), Other(), Get_(), ZoomRange() As String
    Public ResetZoom(), AddCompare(), PriceStyle(), Bid(), Ask(), Disclaimer() As String
    Public DemoDisclaimer(), MovingAverage(), ThisProgramOnlySupportMaximumTwoChart(), DownloadingComponent(), TheTotalIs2() As String
    ''' <summary>
    ''' Maps a list position to an indicator ID. Bounds 0 to 62 give 63 slots, one for each SetInd
    ''' call in SetAllInd.
    ''' </summary>
    Public IndicatorID(62) As Integer
    ''' <summary>
    ''' Jagged array parallel to IndicatorID. Slot n holds {English, Traditional, Simplified} for
    ''' the indicator whose ID is IndicatorID(n).
    ''' </summary>
    Public IndicatorWords(62)() As String
    ''' <summary>
    ''' Eight period names, slots 0 to 7, from one minute up to monthly. Each inner array follows
    ''' the same three-language order.
    ''' </summary>
    Public PeriodWords(7)() As String
    '20091202
    Public AddIndicator(), Periodicity(), Template(), Grid(), ZoomIn(), ZoomOut(), SaveAsPicture(), Print(), ChartStyle(), CandleChart(), StockBarChart(), LineChart() As String
    Public Point1500(), Point1000(), Point600(), Point300() As String
    Public More(), Menu() As String
    ''' <summary>
    ''' Backing field for L. Only the L setter and the constructor write it.
    ''' </summary>
    Private myL As Integer
    ''' <summary>
    ''' Chinese indicator names filled by Ch, with TC for Traditional and SC for Simplified. Index n
    ''' is the name for indicator ID n, not for list position n.
    ''' </summary>
    Public TC(), SC() As String

    ''' <summary>
    ''' Language index property. Setting it also replaces FXSO with a new FXS built with True, so
    ''' every assignment, even of the same value, makes a new instance.
    ''' </summary>
    Public Property L() As Integer
        Get
            Return myL
        End Get
        Set(ByVal value As Integer)
            ' Wraps 3 to 0, so stepping 0, 1, 2, 3 lands back on English. Any other value,
            ' including one outside 0 to 2, is stored unchanged.
            If value = 3 Then
                value = 0
            End If
            myL = value
            FXSO = New FXS(True)
        End Set
    End Property

    ''' <summary>
    ''' Assigns myL directly instead of going through L, so no FXS instance is created during
    ''' construction.
    ''' </summary>
    Public Sub New()
        myL = 0
        ' iCount must start at zero before SetAllInd runs, because SetInd writes at iCount and
        ' then advances it.
        iCount = 0
        ' Ch has to come first. SetInd reads TC(ID) and SC(ID), and both are Nothing until Ch
        ' assigns them.
        Ch()
        SetAllInd()
        ' Each assignment replaces the inner array of one PeriodWords slot. The outer array
        ' already exists from its declared bound.
        PeriodWords(0) = New String() {"1 Minute", "1 分鐘", "1 分钟"}
        PeriodWords(1) = New String() {"5 Minutes", "5 分鐘", "5 分钟"}
        PeriodWords(2) = New String() {"15 Minutes", "15 分鐘", "15 分钟"}
        PeriodWords(3) = New String() {"30 Minutes", "30 分鐘", "30 分钟"}
        PeriodWords(4) = New String() {"1 Hour", "每小時", "每小时"}
        PeriodWords(5) = New String() {"Daily", "每日", "每日"}
        PeriodWords(6) = New String() {"Weekly", "每週", "每周"}
        PeriodWords(7) = New String() {"Monthly", "每月", "每月"}
        NewChart = {"New Chart", "開新圖表", "开新图表"}
        System_ = {"System", "系統", "系统"}
        File = {"File", "檔案", "档案"}
        SaveChartAsBitmap = {"Save Chart As Bitmap", "另存為點陣圖", "另存为点阵图"}
        SaveIndicator = {"Save Indicator", "另存技術分析範本", "另存技术分析范本"}
        LoadIndicator = {"Load Indicator", "載入技術分析範本", "载入技术分析范本"}
        PrintChart = {"Print Chart", "列印圖表", "列印图表"}
        Exit_ = {"Exit", "登出", "登出"}
        View = {"View", "檢視", "检视"}
        ScaleType = {"Scale Type", "比例類型", "比例类型"}
        ScaleAlignment = {"Scale Alignment", "比例尺對齊", "比例尺对齐"}
        Grids = {"Grids", "網格", "网格"}
        SetYScale = {"Set Y Scale", "設定Y軸比例", "设定Y轴比例"}
        ResetYScale = {"Reset Y Scale", "重設Y軸比例", "重设Y轴比例"}
        ShowCrossHairs = {"Show CrossHairs", "十字線", "十字线"}
        SemiLog = {"SemiLog", "半對數", "半对数"}
        Linear = {"Linear", "線性", "线性"}
        AlignRight = {"Align Right", "靠右", "靠右"}
        AlignLeft = {"Align Left", "靠左", "靠左"}
        ShowXGrid = {"Show X Grid", "顯示X網格", "显示X网格"}
        ShowYGrid = {"Show Y Grid", "顯示Y網格", "显示Y网格"}
        Drawing = {"Drawing", "劃線", "划线"}
        AddLineStudy = {"Add Line Study", "新增輔助線", "新增辅助线"}
        AddSymbolObjects = {"Add Symbol Objects", "新增符號物件", "新增符号物件"}
        AddShapes = {"Add Shapes", "新增型狀", "新增型状"}
        Line = {"Line", "線", "线"}
        Fibonacci = {"Fibonacci", "斐波納奇", "斐波纳奇"}
        Channel = {"Channel", "通道", "通道"}
        TrendLine = {"Trend Line", "趨勢線", "趋势线"}
        HorizontalLine = {"Horizontal Line", "水平線", "水平线"}
        SpeedLines = {"Speed Lines", "速度線", "速度线"}
        GannFan = {"Gann Fan", "江恩角度線", "江恩角度线"}
        QuadrantLines = {"Quadrant Lines", "象限線", "象限线"}
        Arcs = {"Arcs", "孤線", "孤线"}
        Fan = {"Fan", "扇線線", "扇线线"}
        Retracements = {"Retracements", "黃金分界", "黄金分界"}
        TimeZones = {"TimeZones", "時間週期線", "时间周期线"}
        ErrorChannels = {"Error Channels", "誤差通道", "误差通道"}
        TironeLevels = {"Tirone Levels", "角度趨勢線", "角度趋势线"}
        RaffRegression = {"Raff Regression", "雅芙迴歸", "雅芙回归"}
        BuySymbol = {"Buy Symbol", "買入符號", "买入符号"}
        SellSymbol = {"Sell Symbol", "賣出符號", "卖出符号"}
        ExitSymbol = {"Exit Symbol", "離市符號", "离市符号"}
        TextObject = {"Text Object", "文字物件", "文字物件"}
        BMPSymbol = {"BMP Symbol", "點陣圖符號", "点阵图符号"}
        Ellipse = {"Ellipse", "橢圓", "椭圆"}
        Rectangle = {"Rectangle", "矩形", "矩形"}
        Colors = {"Colors", "顏色", "颜色"}
        Dark = {"Dark", "深色", "深色"}
        Light = {"Light", "淺色", "浅色"}
        Indicator = {"Indicator", "技術分析", "技术分析"}
        Trend = {"Trend", "趨勢", "趋势"}
        Oscillator = {"Oscillator", "擺動指標", "摆动指标"}
        Index = {"Index", "指數", "指数"}
        Other = {"Other", "其他", "其他"}
        Get_ = {"Get", "更新", "更新"}
        ZoomRange = {"ZoomRange", "放大區間", "放大区间"}
        ResetZoom = {"ResetZoom", "重設放大", "重设放大"}
        AddCompare = {"AddCompare", "新增比較", "新增比较"}
        PriceStyle = {"PriceStyle", "價格顯示類型", "价格显示类型"}
        Bid = {"Bid", "賣價", "卖价"}
        Ask = {"Ask", "買價", "买价"}
        Disclaimer = {"Disclaimer", "聲明", "声明"}
        DemoDisclaimer = {"This chart is demo version.  All price do not present the real price.  We will do our best to correct the price within 15 points.", "此為圖表試用版，所有價位不代表真實價位，我們盡量把誤差為15點子內。", "此为图表试用版，所有价位不代表真实价位，我们尽量把误差为15點子内。"}
        MovingAverage = {"Moving Average", "移動平均線", "移动平均线"}
        ThisProgramOnlySupportMaximumTwoChart = {"This program only support maximum two charts.", "此程式最多支援兩個圖表。", "此程式最多支援两个图表。"}
        DownloadingComponent = {"Downloading Component", "正在下載元件", "正在下载元件"}
        TheTotalIs2 = {".  The Total is 2.", "，共2個。", "，共2个。"}
        '20091202
        AddIndicator = {"Add Indicator", "新增技術分析", "新增技术分析"}
        Periodicity = {"Periodicity", "週期", "周期"}
        Template = {"Template", "範本", "范本"}
        Grid = {"Grid", "網格", "网格"}
        ZoomIn = {"Zoom In", "放大", "放大"}
        ZoomOut = {"Zoom Out", "縮小", "缩小"}
        SaveAsPicture = {"Save As Picture", "保存為圖片", "保存为图片"}
        Print = {"Print", "列印", "列印"}
        ChartStyle = {"Chart Style", "圖表類型", "图表类型"}
        CandleChart = {"Candle Chart", "陰陽燭", "阴阳烛"}
        StockBarChart = {"Stock Bar Chart", "柱形圖", "柱形图"}
        LineChart = {"Line Chart", "折線", "折线"}
        Point1500 = {"1500 Points", "1500 點", "1500 点"}
        Point1000 = {"1000 Points", "1000 點", "1000 点"}
        Point600 = {"600 Points", "600 點", "600 点"}
        Point300 = {"300 Points", "300 點", "300 点"}
        More = {"More", "更多", "更多"}
        Menu = {"Menu", "選單", "选单"}
    End Sub

    ''' <summary>
    ''' Next free slot in IndicatorID and IndicatorWords. After SetAllInd it equals 63, one past the
    ''' last index.
    ''' </summary>
    Dim iCount As Integer

    ''' <summary>
    ''' Builds TC and SC from two 63-entry literals whose positions are indicator IDs 0 to 62. For
    ''' example, index 14 is the TRIX name in both scripts.
    ''' </summary>
    Public Sub Ch()
        Dim LangList() As String = New String(62) {"簡單移動平均線", "指數移動平均數", "時間數列移動平均線", "三角移動平均線", "變數移動平均線", "VIDYA移動平均線", "威爾斯•威爾德平滑法", "加權平均線", "威廉指數", "威廉變異離散量", "成交量擺動指標", "十字過濾線", "終極擺動指標", "真實波動幅度", "三重指數平滑移動平均指標", "彩虹擺動指標", "價格擺動指標", "拋物線轉向", "動量擺動指標", "平滑異同平均線", "簡易波動", "趨向移動系統", "區間擺動指標 ", "錢德動量擺動指標", "佳慶離散指標", "阿隆指標", "阿隆擺動指數", "回歸直線R平方", "線性迴歸法預測", "線性迴歸斜率", "線性迴歸截距", "量價曲線", "淨值成長率指標 ", "順勢指標 ", "佳慶資金流量指標", "加權收盤價", "成交量變動率", "典型價格", "標準差", "價格變動率", "中間價", "高低差", "布林格通道", "分形混沌通道", "高低通道", "移動平均通道", "搖擺指標", "累計搖擺指標", "比較相對強弱指標 ", "梅斯線", "資金流量指標", "負成交量指標", "平衡成交量指標", "正成交量指標", "相對強度指標", "交易量指標", "或然擺動指數 ", "或然動量擺動指數", "分形混沌擺動指數", "質數擺動指數", "質數通道", "歷史波動性", "夾心型柱狀圖"}
        ' Array.Clone returns Object, so CType is needed to get a String array back. The clone
        ' keeps TC separate from the next array assigned to LangList.
        TC = CType(LangList.Clone, String())
        '繁體
        LangList = New String(62) {"简单移动平均线", "指数移动平均数", "时间数列移动平均线", "三角移动平均线", "变数移动平均线", "VIDYA移动平均线", "威尔斯．威尔德平滑法", "加权平均线", "威廉指数", "威廉变异离散量", "成交量摆动指标", "十字过滤线", "终极摆动指标", "真实波动幅度", "三重指数平滑移动平均指标", "彩虹摆动指标", "价格摆动指标", "抛物线转向", "动量摆动指标", "平滑异同平均线", "简易波动", "趋向移动系统", "区间摆动指标 ", "钱德动量摆动指标", "佳庆离散指标", "阿隆指标", "阿隆摆动指数", "回归直线R平方", "线性回归法预测", "线性回归斜率", "线性回归截距", "量价曲线", "净值成长率指标 ", "顺势指标 ", "佳庆资金流量指标", "加权收盘价", "成交量变动率", "典型价格", "标准差", "价格变动率", "中间价", "高低差", "布林格通道", "分形混沌通道", "高低通道", "移动平均通道", "摇摆指标", "累计摇摆指标", "比较相对强弱指标 ", "梅斯线", "资金流量指标", "负成交量指标", "平衡成交量指标", "正成交量指标", "相对强度指标", "交易量指标", "或然摆动指数 ", "或然动量摆动指数", "分形混沌摆动指数", "质数摆动指数", "质数通道", "历史波动性", "夹心型柱状图"}
        '簡體
        SC = CType(LangList.Clone, String()) '複製陣列
    End Sub

    ''' <summary>
    ''' Appends one indicator at position iCount and pairs the English label passed in with the two
    ''' Chinese names looked up by ID. ID must lie in 0 to 62 or the TC/SC lookup throws. Once
    ''' iCount reaches 63, another call throws IndexOutOfRangeException on IndicatorID.
    ''' </summary>
    Public Sub SetInd(ByVal ID As Integer, ByVal Eng As String)
        IndicatorID(iCount) = ID
        ' The English text comes from the caller, while the Chinese names come from the tables by
        ' ID. A wrong ID here would pair the label with another indicator's translation.
        IndicatorWords(iCount) = New String() {Eng, TC(ID), SC(ID)}
        iCount += 1
    End Sub

    ''' <summary>
    ''' Makes 63 calls that cover every ID from 0 to 62 exactly once, but in menu order rather than
    ''' ID order. For example, position 8 gets ID 14 ("TRIX") and position 15 gets ID 8 ("Williams
    ''' %R"). Because iCount is not reset here, this may run only once after iCount is set to 0.
    ''' </summary>
    Public Sub SetAllInd()
        SetInd(0, "Simple Moving Average")
        SetInd(1, "Exponential Moving Average")
        SetInd(2, "Time Series Moving Average")
        SetInd(3, "Triangular Moving Average")
        SetInd(4, "Variable Moving Average")
        SetInd(5, "VIDYA Moving Average")
        SetInd(6, "Welles Wilder Smoothing")
        SetInd(7, "Weighted Moving Average")
        ' From here the order groups related indicators together, so a list position no longer
        ' equals its ID. Callers must go through IndicatorID to recover the ID.
        SetInd(14, "TRIX")
        SetInd(17, "Parabolic SAR")
        SetInd(38, "Standard Deviation")
        SetInd(42, "Bollinger Bands")
        SetInd(43, "Fractal Chaos Bands")
        SetInd(44, "High/Low Bands")
        SetInd(60, "Prime Number Bands")
        SetInd(8, "Williams %R")
        SetInd(9, "Williams Accumulation Distribution")
        SetInd(19, "MACD")
        SetInd(13, "True Range")
        SetInd(45, "Moving Average Envelope")
        SetInd(10, "Volume Oscillator")
        SetInd(12, "Ultimate Oscillator")
        SetInd(15, "Rainbow Oscillator")
        SetInd(16, "Price Oscillator")
        SetInd(18, "Momentum Oscillator")
        SetInd(22, "Detrended Price Oscillator")
        SetInd(23, "Chande Momentum Oscillator")
        SetInd(56, "Stochastic Oscillator")
        SetInd(58, "Fractal Chaos Oscillator")
        SetInd(59, "Prime Number Oscillator")
        SetInd(26, "Aroon Oscillator")
        SetInd(62, "MACD Histogram")
        SetInd(32, "Performance Index")
        SetInd(33, "Commodity Channel Index")
        SetInd(46, "Swing Index")
        SetInd(47, "Accumulative Swing Index")
        SetInd(48, "Comparative RSI")
        SetInd(49, "Mass Index")
        SetInd(50, "Money Flow Index")
        SetInd(51, "Negative Volume Index")
        SetInd(52, "On Balance Volume")
        SetInd(53, "Positive Volume Index")
        SetInd(54, "Relative Strength Index")
        SetInd(55, "Trade Volume Index")
        SetInd(57, "Stochastic Momentum Index")
        SetInd(11, "Vertical Horizontal Filter")
        SetInd(20, "Ease Of Movement")
        SetInd(21, "Directional Movement System")
        SetInd(24, "Chaikin Volatility")
        SetInd(61, "Historical Volatility")
        SetInd(25, "Aroon")
        SetInd(27, "Linear Regression R-Squared")
        SetInd(28, "Linear Regression Forecast")
        SetInd(29, "Linear Regression Slope")
        SetInd(30, "Linear Regression Intercept")
        SetInd(31, "Price Volume Trend")
        SetInd(34, "Chaikin Money Flow")
        SetInd(35, "Weighted Close")
        SetInd(36, "Volume ROC")
        SetInd(37, "Typical Price")
        SetInd(39, "Price ROC")
        SetInd(40, "Median Price")
        ' Last call fills position 62, the final slot, and leaves iCount at 63.
        SetInd(41, "High Minus Low")
    End Sub

End Class
#End Region

Partial Public Class LWClass
    ''' <summary>
    ''' Every String() member here is one text in four fixed slots: 0 English, 1 Traditional
    ''' Chinese, 2 Simplified Chinese, 3 Thai. Callers pick the slot by the user's language index,
    ''' so a new entry needs all four texts, in that order.
    ''' </summary>
    Public User_id() As String = New String() {"User ID", "用戶代號", "用户代号", "รหัสผู้ใช้"}
    ''' <summary>
    ''' Traditional 密碼 and Simplified 密码 differ in one character. OldPassword, NewPassword and
    ''' ConfirmPassword below reuse the same word after a prefix.
    ''' </summary>
    Public Password() As String = New String() {"Password", "密碼", "密码", "รหัสผ่าน"}
    ''' <summary>
    ''' The Chinese is Group's 組別 followed by 名稱 (name). InterestGroupName, ProductGroupName and
    ''' SpecialCaseGroupName are built with the same suffix.
    ''' </summary>
    Public GroupName() As String = New String() {"Group Name", "組別名稱", "组别名称", "ชื่อกลุ่ม"}
    ''' <summary>
    ''' ClientUserAndSpace in the message block repeats this Chinese wording with padding before a
    ''' colon. Client is the shorter caption without 用戶.
    ''' </summary>
    Public ClientUser() As String = New String() {"Client User", "客戶用戶", "客户用户", "บัญชีผู้ใช้"}
    Public ClientName() As String = New String() {"Client Name", "客戶名稱", "客户名称", "ชื่อลูกค้า"}
    ''' <summary>
    ''' Both Chinese slots hold the same 是否停用, because none of its characters has a separate
    ''' simplified form. The member name is used as it stands.
    ''' </summary>
    Public IsSupend() As String = New String() {"Is Supend", "是否停用", "是否停用", "ระงับ"}
    ''' <summary>
    ''' IsActive and IsSupend are separate flags, and each has its own caption pair.
    ''' </summary>
    Public IsActive() As String = New String() {"Is Active", "是否生效", "是否生效", "ยืนยัน"}
    ''' <summary>
    ''' The Chinese term 成交單倍數 appears again inside LotsIncorrectWithMultiplier. Rewording it here
    ''' leaves that message on the old term unless it is edited as well.
    ''' </summary>
    Public LotsMultiplier() As String = New String() {"Lots Multiplier", "成交單倍數", "成交单倍数", "ตัวคูณจำนวนตั๋ว"}
    ''' <summary>
    ''' The Thai slot repeats the English.
    ''' </summary>
    Public LotsAutoAccept() As String = New String() {"Lots Auto Accept", "自動批價手數", "自动批价手数", "Lots Auto Accept"}
    ''' <summary>
    ''' As with LotsAutoAccept, the Thai repeats the English. The Chinese puts 限價 in front of
    ''' LotsAutoAccept's text.
    ''' </summary>
    Public LimitOrderAutoAccept() As String = New String() {"Limit Order Auto Accept", "限價自動批價手數", "限价自动批价手数", "Limit Order Auto Accept"}
    ''' <summary>
    ''' The Chinese uses 成交員, while Dealer further down uses 交易員. A search by Chinese caption has to
    ''' try both forms.
    ''' </summary>
    Public DealerUser() As String = New String() {"Dealer User", "成交員用戶", "成交员用户", "ผู้จำหน่าย"}
    ''' <summary>
    ''' The Chinese here is 後台職員, while MenuStaff uses the different wording 管理人員設定.
    ''' </summary>
    Public Staff() As String = New String() {"Staff", "後台職員", "后台职员", "ผู้ดูแล"}
    ''' <summary>
    ''' The Chinese pairs with Balance: both end in 結餘, with 昨天 (yesterday) here and 最新 (latest)
    ''' there.
    ''' </summary>
    Public PreBalance() As String = New String() {"PreBalance", "昨天結餘", "昨天结余", "ยอดคงเหลือเมื่อวาน"}
    ''' <summary>
    ''' The Chinese caption 出入金 covers money in both directions. InDeposit and OutDeposit caption
    ''' each direction alone.
    ''' </summary>
    Public NetDeposit() As String = New String() {"Net Deposit", "出入金", "出入金", "จำวนวนเงินฝากสุทธิ"}
    ''' <summary>
    ''' MonthlyDeposit and AllDeposit reuse this one-direction 入金 with 本月 and 總 in front.
    ''' </summary>
    Public InDeposit() As String = New String() {"In Deposit", "入金", "入金", "จำนวนเงินฝาก"}
    Public OutDeposit() As String = New String() {"Out Deposit", "出金", "出金", "จำนวนเงินที่ถอน"}
    ''' <summary>
    ''' The Chinese 修正 is the same text as Adjustment's Chinese. Only the English adds "Net".
    ''' </summary>
    Public NetAdjust() As String = New String() {"Net Adjust", "修正", "修正", "ยอดปรับปรุง"}
    ''' <summary>
    ''' InAdjust and OutAdjust share their Chinese roots with InDeposit and OutDeposit, with 修正 in
    ''' place of 金.
    ''' </summary>
    Public InAdjust() As String = New String() {"In Adjust", "入修正", "入修正", "เงินฝากล่สุด"}
    ''' <summary>
    ''' 出修正 mirrors OutDeposit's 出金 in the same way that InAdjust mirrors InDeposit.
    ''' </summary>
    Public OutAdjust() As String = New String() {"Out Adjust", "出修正", "出修正", "เงินออกล่าสุด"}
    ''' <summary>
    ''' The Chinese reads 需用保證金. UserMarginRequired and ProductMarginRequired use 需要保證金 instead.
    ''' </summary>
    Public MarginRequired() As String = New String() {"Margin Required", "需用保證金", "需用保证金", "หลักค้ำประกัน"}
    ''' <summary>
    ''' 最新結餘 is PreBalance's 結餘 with 最新 in front, which marks the latest figure against yesterday's.
    ''' </summary>
    Public Balance() As String = New String() {"Balance", "最新結餘", "最新结余", "ยอดรวมสุทธิ"}
    ''' <summary>
    ''' The 淨 in 淨值 is the same "net" character as in NetLots' 淨倉.
    ''' </summary>
    Public Equity() As String = New String() {"Equity", "淨值", "净值", "เงินทุน"}
    ''' <summary>
    ''' The Chinese 套倉單 differs from the 鎖倉 wording that AllowPositionLock and the
    ''' PositionLockNotAllow messages use.
    ''' </summary>
    Public LockCount() As String = New String() {"Lock Count", "套倉單", "套仓单", "ล๊อคนับ"}
    ''' <summary>
    ''' The Thai text starts with a space.
    ''' </summary>
    Public ValidMargin() As String = New String() {"Valid Margin", "可用保証金", "可用保证金", " หลักประกันที่ถูกต้อง"}
    ''' <summary>
    ''' The English is "Transaction Log", while the Chinese 成交記錄資料 adds 資料 (data).
    ''' </summary>
    Public TransactionLog() As String = New String() {"Transaction Log", "成交記錄資料", "成交记录资料", "รายการเข้าสู่ระบบ"}
    ''' <summary>
    ''' The English leaves out "Number", while the Chinese keeps 編號 (number).
    ''' </summary>
    Public TransactionNumber() As String = New String() {"Transaction", "成交編號", "成交编号", "รหัสซื้อขาย"}
    ''' <summary>
    ''' This has the same Chinese and Thai meaning as TransactionNumber. Only the English is
    ''' shortened to "Number" for narrower headers.
    ''' </summary>
    Public TransactionNumberSimple() As String = New String() {"Number", "成交編號", "成交编号", "หมายเลข"}
    ''' <summary>
    ''' The Thai repeats the English. The Chinese puts 止賺蝕 (stop profit and loss) in front of
    ''' TransactionNumber's 成交編號.
    ''' </summary>
    Public PliqTransactionNumber() As String = New String() {"Pliq Transaction", "止賺蝕成交編號", "止赚蚀成交编号", "Pliq Transaction"}
    ''' <summary>
    ''' The Chinese is just 賣 plus 編號, without 成交. BuyTransactionNumber below follows the same
    ''' pattern with 買.
    ''' </summary>
    Public SellTransactionNumber() As String = New String() {"Sell Transaction", "賣編號", "卖编号", "รหัสขาย"}
    Public BuyTransactionNumber() As String = New String() {"Buy Transaction", "買編號", "买编号", "รหัสซื้อ"}
    ''' <summary>
    ''' The Chinese 成交日期 combines TransactionNumber's 成交 with Date_'s 日期.
    ''' </summary>
    Public TransactionDate() As String = New String() {"Transaction Date", "成交日期", "成交日期", "วันที่ซื้อขาย"}
    ''' <summary>
    ''' Product is captioned 貨幣 (currency) in Chinese, and the later Product* captions follow the
    ''' same wording.
    ''' </summary>
    Public Product() As String = New String() {"Product", "貨幣", "货币", "สินค้า"}
    ''' <summary>
    ''' Isdirect and Crossdirect form a pair, 直接 against 交叉. Both Chinese slots are identical
    ''' because neither word has a simplified variant.
    ''' </summary>
    Public Isdirect() As String = New String() {"Is Direct", "直接", "直接", "โดยตรง"}
    ''' <summary>
    ''' The member name says direct, but the English caption is "Cross Product".
    ''' </summary>
    Public Crossdirect() As String = New String() {"Cross Product", "交叉", "交叉", "สินค้าค้อมกัน"}
    ''' <summary>
    ''' The Thai text has two words joined by " / ". That text, spaces included, is what a column
    ''' shows in the Thai slot.
    ''' </summary>
    Public Digit() As String = New String() {"Digit", "數位", "数位", "ตัวเลข / หน่วย"}
    Public ContractSize() As String = New String() {"Contract Size", "合約大小", "合约大小", "ขนาดของสัญญา"}
    ''' <summary>
    ''' LotsEndPrice later combines this 收市 with LotsPrice's 換算價.
    ''' </summary>
    Public LastDatePrice() As String = New String() {"Last Date Price", "收市價", "收市价", "ราคาปิดตลาด"}
    Public CalculatePrice() As String = New String() {"Calculate Price", "計算價", "计算价", "คำนวนราคา"}
    ''' <summary>
    ''' The Chinese 上一成交價 is DealPrice's 成交價 with 上一 (previous) in front.
    ''' </summary>
    Public LastDealPrice() As String = New String() {"Last Deal Price", "上一成交價", "上一成交价", "ยอดการซื้อขายล่าสุด"}
    ''' <summary>
    ''' In these entries the English text is the member name itself, without spaces.
    ''' </summary>
    Public DayHighPrice() As String = New String() {"DayHighPrice", "最高價", "最高价", "ราคาสูงต่ำ/รายวัน"}
    ''' <summary>
    ''' Like DayHighPrice, the English is the member name, and the Thai contains a "/".
    ''' </summary>
    Public DayLowPrice() As String = New String() {"DayLowPrice", "最低價", "最低价", "ราคาต่ำสุด/รายวัน"}
    ''' <summary>
    ''' The 是否 (whether) prefix marks a yes/no field. IsSupend, IsActive, IsDeleted and IsCancel
    ''' share it.
    ''' </summary>
    Public IsUpdateDayHighLow() As String = New String() {"IsUpdateDayHighLow", "是否更新日最高低價", "是否更新日最高低价", "ต้องการอัพเดทราคาสูงสุดหรือไม่"}
    ''' <summary>
    ''' The Chinese joins DayHighPrice's 最高價 with MarkUp's 加減. LowMarkUp does the same with 最低價.
    ''' </summary>
    Public HighMarkUp() As String = New String() {"HighMarkUp", "最高價加減", "最高价加减", "ราคาสูงสุด"}
    Public LowMarkUp() As String = New String() {"LowMarkUp", "最低價加減", "最低价加减", "ราคาต่ำสุด"}
    ''' <summary>
    ''' The Chinese joins 最高價 with Spread's 差價. LowSpread follows with 最低價.
    ''' </summary>
    Public HighSpread() As String = New String() {"HighSpread", "最高價差價", "最高价差价", "ส่วนต่างที่สูง"}
    Public LowSpread() As String = New String() {"LowSpread", "最低價差價", "最低价差价", "ส่วนต่างที่ต่ำ"}
    ''' <summary>
    ''' The Chinese here is 數量 (quantity). LotsAutoAccept, LotShouldBeLargerThan and
    ''' LotsNumberNotValid use 手數 for lots instead.
    ''' </summary>
    Public Lots() As String = New String() {"Lots", "數量", "数量", "จำนวนตั๋วสัญญา"}
    ''' <summary>
    ''' 未平倉 marks a position not yet closed. NonSettledCount, NonSettledContract and OpenPosition
    ''' share the same three characters.
    ''' </summary>
    Public NonSettledLots() As String = New String() {"Non-Settled Lots", "未平倉數量", "未平仓数量", "จำนวนตั๋วที่ยังไม่ได้จับคู่"}
    Public Price() As String = New String() {"Price", "價格", "价格", "ราคา"}
    ''' <summary>
    ''' The English is the member name without a space, unlike Price and Lots.
    ''' </summary>
    Public LotsPrice() As String = New String() {"LotsPrice", "換算價", "换算价", "ราคาแต่ล่ะสัญญา"}
    ''' <summary>
    ''' LotsEndPrice's Chinese adds 收市 to LotsPrice's 換算價.
    ''' </summary>
    Public LotsEndPrice() As String = New String() {"LotsEndPrice", "收市換算價", "收市换算价", "ราคาปิดตลาด"}
    ''' <summary>
    ''' TransactionTypeASA and DealOrderType reuse this Chinese 交易類別 under other English captions.
    ''' </summary>
    Public TransactionType() As String = New String() {"Transaction Type", "交易類別", "交易类别", "ชนิดการซื้อขาย"}
    ''' <summary>
    ''' Chinese and Thai match TransactionType. Only the English says "Deal Type".
    ''' </summary>
    Public TransactionTypeASA() As String = New String() {"Deal Type", "交易類別", "交易类别", "ชนิดการซื้อขาย"}
    ''' <summary>
    ''' The Chinese 買賣 joins Buy's 買 and Sell's 賣, in buy-then-sell order like the English.
    ''' </summary>
    Public BuyOrSell() As String = New String() {"Buy Or Sell", "買賣", "买卖", "ซื้อ/ขาย"}
    ''' <summary>
    ''' GroupName, ProductGroup and MenuGroupMenu build on this 組別. MenuGroupMenu has the same
    ''' English and Chinese as this entry.
    ''' </summary>
    Public Group() As String = New String() {"Group", "組別", "组别", "กลุ่ม"}
    ''' <summary>
    ''' HighMarkUp, LowMarkUp and CommissionMarkUp end in this 加減, except that CommissionMarkUp
    ''' pairs it with 佣金.
    ''' </summary>
    Public MarkUp() As String = New String() {"Mark Up", "加減", "加减", "การปรับแต่ง"}
    ''' <summary>
    ''' HighSpread and LowSpread end in this 差價.
    ''' </summary>
    Public Spread() As String = New String() {"Spread", "差價", "差价", "ส่วนต่างของราคา"}
    ''' <summary>
    ''' The Chinese 安全 returns in OverSafeFromLastDeal as 安全位.
    ''' </summary>
    Public Safe() As String = New String() {"Safe", "安全", "安全", "ปลอดภัย"}
    ''' <summary>
    ''' The Thai ends with a trailing space. The Chinese 時限 is the same as Duration's, so the two
    ''' captions look alike in Chinese.
    ''' </summary>
    Public TimeOut() As String = New String() {"Time Out", "時限", "时限", "จำกัดเวลา "}
    ''' <summary>
    ''' The Thai text begins with a tab character (vbTab). Any comparison or width measurement of
    ''' this label includes it.
    ''' </summary>
    Public LimitOrder() As String = New String() {"Limit Order", "限價單", "限价单", vbTab & "ตั้งการซื้อขาย"}
    ''' <summary>
    ''' The Chinese is LimitOrder's 限價單 followed by 編號. LimitOrderNumberShouldBeZero and
    ''' LimitOrderNumberNotFound write it as 限價單號.
    ''' </summary>
    Public LimitOrderNumber() As String = New String() {"Limit Order Number", "限價單編號", "限价单编号", "หมายเลขของตั้งการซื้อขาย"}

    ''' <summary>
    ''' The Thai slot holds English text, and it is not the same as the English slot.
    ''' </summary>
    Public DealOrderType() As String = New String() {"DealOrder Type", "交易類別", "交易类别", "Order Type"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese 限價類別 leaves 單 out of LimitOrder's 限價單.
    ''' </summary>
    Public LimitOrderType() As String = New String() {"Limit Order Type", "限價類別", "限价类别", " ชนิดของสินค้า"}

    ''' <summary>
    ''' The English "Upper" is the same as UpperLimit's and Upper's. Only the Chinese 上限價 adds 價
    ''' (price).
    ''' </summary>
    Public UpperLimitPrice() As String = New String() {"Upper", "上限價", "上限价", "สูง"}
    ''' <summary>
    ''' This mirrors UpperLimitPrice. The English "Lower" matches LowerLimit and Lower, and the
    ''' Chinese adds 價.
    ''' </summary>
    Public LowerLimitPrice() As String = New String() {"Lower", "下限價", "下限价", "ต่ำ"}
    ''' <summary>
    ''' English uses the trading terms Limit and Stop, while Chinese says 止賺價 (stop-profit price)
    ''' and 止蝕價 (stop-loss price). "Limit" here is the profit level of a position, not a limit
    ''' order. The Thai text starts with three spaces.
    ''' </summary>
    Public StopProfit() As String = New String() {"Limit", "止賺價", "止赚价", "   จำกัด"}
    ''' <summary>
    ''' The English is just "Stop", matching StopLossSimple. Only the Chinese 止蝕價 keeps 價.
    ''' </summary>
    Public StopLoss() As String = New String() {"Stop", "止蝕價", "止蚀价", "หยุด"}
    ''' <summary>
    ''' The Simple forms drop 價 from the Chinese but keep the same English.
    ''' </summary>
    Public StopProfitSimple() As String = New String() {"Limit", "止賺", "止赚", "จำกัด"}
    ''' <summary>
    ''' The English and Thai match StopLoss. The Chinese drops 價 as StopProfitSimple does.
    ''' </summary>
    Public StopLossSimple() As String = New String() {"Stop", "止蝕", "止蚀", "หยุด"}

    ''' <summary>
    ''' The Chinese uses 狀態. ReachStatusInvalid and ReachStatusStringWrong write 狀況 for the same
    ''' status.
    ''' </summary>
    Public ReachStatus() As String = New String() {"ReachStatus", "到價狀態", "到价状态", "สถานะของราคา"}
    ''' <summary>
    ''' The Chinese 新增日期 uses 新增 (add), the same verb as CreateLimitOrderIntrend.
    ''' </summary>
    Public PlaceDate() As String = New String() {"Place Date", "新增日期", "新增日期", "เพิ่มวันที่"}
    Public UpdateDate() As String = New String() {"Update Date", "修改日期", "修改日期", "แก้ไขวันที่"}
    ''' <summary>
    ''' The digits 1 and 2 stay as digits in every slot. The Thai repeats the English here and in
    ''' ReachedDate2.
    ''' </summary>
    Public ReachedDate1() As String = New String() {"Reached Date1", "到價日期1", "到价日期1", "Reached Date1"}
    Public ReachedDate2() As String = New String() {"Reached Date2", "到價日期2", "到价日期2", "Reached Date2"}
    ''' <summary>
    ''' This is the form without a digit. Its Thai is translated, unlike ReachedDate1 and
    ''' ReachedDate2.
    ''' </summary>
    Public ReachedDate() As String = New String() {"Reached Date", "到價日期", "到价日期", "วันที่ของราคา"}
    ''' <summary>
    ''' The Chinese adds 價 between 刪除 and 日期, which UpdateDate and PlaceDate do not.
    ''' </summary>
    Public DeleteDate() As String = New String() {"Delete Date", "刪除價日期", "删除价日期", "ลบราคา"}
    Public IsDeleted() As String = New String() {"Is Deleted", "是否已刪", "是否已删", "ต้องการลบออกหรือไม่"}
    ''' <summary>
    ''' The English and Chinese are identical to Upper further down. Only the Thai differs.
    ''' </summary>
    Public UpperLimit() As String = New String() {"Upper", "上限", "上限", "สูง"}
    Public LowerLimit() As String = New String() {"Lower", "下限", "下限", "ต่ำ"}
    ''' <summary>
    ''' The English "Limit Limit Number" is StopProfit's English "Limit" followed by "Limit Number".
    ''' The doubled word comes from that naming.
    ''' </summary>
    Public StopProfitLimitNumber() As String = New String() {"Limit Limit Number", "止賺限價號", "止赚限价号", "หมายเลขคำสั่ง"}
    ''' <summary>
    ''' The English is StopLoss's "Stop" followed by "Limit Number". The member name is used as it
    ''' stands.
    ''' </summary>
    Public StopLosslLimitNumber() As String = New String() {"Stop Limit Number", "止蝕限價號", "止蚀限价号", "หมายเลขการตัดตั๋ว"}
    ''' <summary>
    ''' The slash separates the two stop kinds in every slot. The Thai repeats the English.
    ''' </summary>
    Public StopLossStopProfitLimitOrder() As String = New String() {"Stop Loss / Stop Profit Limit Order", "止賺/止蝕限價單", "止赚/止蚀限价单", "Stop Loss / Stop Profit Limit Order"}

    Public Status() As String = New String() {"Status", "狀態", "状态", "สถานะ"}
    ''' <summary>
    ''' Duration and TimeOut share the Chinese 時限 and differ in English. DurationStringWrong builds
    ''' on it.
    ''' </summary>
    Public Duration() As String = New String() {"Duration", "時限", "时限", "ระยะเวลา"}

    ''' <summary>
    ''' QuoteLog, QuoteNumber and QuoteDate all start their Chinese with 報價.
    ''' </summary>
    Public QuoteLog() As String = New String() {"Quote Log", "報價記錄", "报价记录", "ราคาอ้างอิง"}
    Public QuoteNumber() As String = New String() {"Quote Number", "報價編號", "报价编号", "รหัสอ้างอิง"}
    Public QuoteDate() As String = New String() {"Quote Date", "報價日期", "报价日期", "วันที่อ้างอิง"}
    ''' <summary>
    ''' The Chinese 市價 reappears in LargeDifferentFromCurrentPrice's 市價差拒太大.
    ''' </summary>
    Public MarketPrice() As String = New String() {"Market Price", "市價", "市价", "ราคาตลาด"}
    ''' <summary>
    ''' The Chinese names each price by the client's side. Bid is the price the client sells at (賣價)
    ''' and ask the price the client buys at (買價). HighBid, LowBid and their Intrend forms follow
    ''' the same rule.
    ''' </summary>
    Public BidPrice() As String = New String() {"Bid Price", "賣價", "卖价", "ราคาซื้อ"}
    ''' <summary>
    ''' This follows the rule in BidPrice's summary: 買價 is the client's buying side.
    ''' </summary>
    Public AskPrice() As String = New String() {"Ask Price", "買價", "买价", "ราคาขาย"}
    Public SystemStatus() As String = New String() {"System Status", "系統狀態", "系统状态", "สถานะโปรแกรม"}

    ''' <summary>
    ''' EndPrice and LastDatePrice share the Chinese caption 收市價.
    ''' </summary>
    Public EndPrice() As String = New String() {"End Price", "收市價", "收市价", "ราคาปิดตลาด"}
    ''' <summary>
    ''' The Chinese joins Product's 貨幣 with 名稱, in the same way as GroupName.
    ''' </summary>
    Public ProductName() As String = New String() {"Product Name", "貨幣名稱", "货币名称", "ชื่อสกุลเงิน"}
    ''' <summary>
    ''' 伺服器 (server) is written the same in both Chinese slots. RemoteIP uses the other word, 服務器.
    ''' </summary>
    Public NameFromPriceServer() As String = New String() {"Name From Price Server", "報價伺服器名稱", "报价伺服器名称", "ชื่อจากเซิร์ฟเวอร์ราคา"}

    ''' <summary>
    ''' NickNameToClientWithLanguage further down puts 含語言化 in front of 別名. NickNameToDealer swaps
    ''' 客戶端 for 交易員端.
    ''' </summary>
    Public NickNameToClient() As String = New String() {"Nickname To Client", "客戶端別名", "客户端别名", "ชื่อเล่นลูกค้า"}
    Public NickNameToDealer() As String = New String() {"Nickname To Dealer", "交易員端別名", "交易员端别名", "ชื่อพนักงานผู้ดูแล"}
    ''' <summary>
    ''' AutoAcceptDealLots adds 手數 to this Chinese, while its English drops "Auto".
    ''' </summary>
    Public AutoAcceptDeal() As String = New String() {"Auto Accept Deal", "自動接受交易", "自动接受交易", "ยืนยันการซื้อขายแบบอัตโนมัติ"}
    ''' <summary>
    ''' The Chinese 平倉合約 is identical to SettledContract's and SettledPosition's. Only the English
    ''' tells the three apart.
    ''' </summary>
    Public SettledTransaction() As String = New String() {"Settled Transaction", "平倉合約", "平仓合约", "ธุรกรรมการตัดสินใจ"}

    ''' <summary>
    ''' The Thai ends with a space. MenuInterestGroupMenu uses 利息組別, where this entry says 利息組合.
    ''' </summary>
    Public InterestGroup() As String = New String() {"Interest Group", "利息組合", "利息组合", "ดอกเบี้ยรวม "}
    Public InterestGroupName() As String = New String() {"Interest Group Name", "利息組合名稱", "利息组合名称", "ชื่อดอกเบี้ยรวม"}
    ''' <summary>
    ''' Both Chinese slots are 能全域, since neither character set changes any of the three characters.
    ''' </summary>
    Public CanBeGlobal() As String = New String() {"Can Be global", "能全域", "能全域", "สามารถทั่วโลก"}

    Public Interest() As String = New String() {"Interest", "利息", "利息", "ดอกเบี้ย"}
    ''' <summary>
    ''' The English keeps the member name. FloatingPandL adds 浮動 to the same Chinese 盈虧.
    ''' </summary>
    Public PandL() As String = New String() {"PandL", "盈虧", "盈亏", "กำไรขาดทุน"}
    Public FloatingPandL() As String = New String() {"Floating PandL", "浮動盈虧", "浮动盈亏", "การเคลื่อนไหวของกำไรขาดทุน"}
    ''' <summary>
    ''' The Chinese is 手續費. CommissionMarkUp uses 佣金 for commission instead.
    ''' </summary>
    Public Commission() As String = New String() {"Commission", "手續費", "手续费", "ค่าคอมมิชั่น"}
    ''' <summary>
    ''' The English caption here is the same "Commission" as Commission and NightCommissionValue.
    ''' Only the Chinese and Thai tell the three apart.
    ''' </summary>
    Public DayCommissionValue() As String = New String() {"Commission", "當天手續費值", "当天手续费值", "ค่าคอมมิชั่นประจำวัน"}
    ''' <summary>
    ''' The Chinese says 過夜, while NightCommission says 隔夜. Both mean overnight, so the two captions
    ''' are not string-equal.
    ''' </summary>
    Public NightCommissionValue() As String = New String() {"Commission", "過夜手續費值", "过夜手续费值", "ค่าคอมมิชั่นข้ามคืน"}

    ''' <summary>
    ''' The Chinese pattern 利息 plus 日期 mirrors TransactionDate's 成交 plus 日期.
    ''' </summary>
    Public InterestDate() As String = New String() {"Interest Date", "利息日期", "利息日期", "ดอกเบี้ยวันที่"}
    Public InterestRate() As String = New String() {"Interest Rate", "利率", "利率", "อัตราดอกเบี้ย"}
    ''' <summary>
    ''' The English adds "Rate". The Chinese joins SellOut's 賣出 with InterestRate's 利率, and
    ''' BuyInterest does the same with 買入.
    ''' </summary>
    Public SellInterest() As String = New String() {"Sell Interest Rate", "賣出利率", "卖出利率", "อัตราดอกเบี้ยที่ขาย"}
    Public BuyInterest() As String = New String() {"Buy Interest Rate", "買入利率", "买入利率", "อัตราดอกเบี้ยที่ซื้อ"}
    ''' <summary>
    ''' This uses 佣金 where Commission uses 手續費, followed by MarkUp's 加減.
    ''' </summary>
    Public CommissionMarkUp() As String = New String() {"Commission MarkUp", "佣金加減", "佣金加减", "การปรับแต่งค่าคอมมิชชั่น"}

    ''' <summary>
    ''' The Chinese 止虧比率 is a ratio. The value it captions is shown elsewhere and is not set here.
    ''' </summary>
    Public CutLossPercent() As String = New String() {"Cut Loss Percent", "止虧比率", "止亏比率", "ตัดตั๋วที่ขาดทุน"}
    Public Agent() As String = New String() {"Agent", "經紀", "经纪", "ตัวแทน"}
    ''' <summary>
    ''' Like LimitOrder, the Thai begins with vbTab. A trim or a width measurement treats that tab
    ''' as part of the text.
    ''' </summary>
    Public ParentAgent() As String = New String() {"Parent Agent", "父經紀", "父经纪", vbTab & "ตัวแทนใหญ่"}
    ''' <summary>
    ''' TradingLimitExcess and TradingLimitIsExcessLimitOrderCannotBeCreated reuse this 交易限制 idea in
    ''' other wording.
    ''' </summary>
    Public TradingLimit() As String = New String() {"Trading Limit", "交易限制", "交易限制", "ข้อจำกัดของการเทรดดิ้ง"}
    ''' <summary>
    ''' The Chinese says 即日, while DayCommissionValue says 當天. Both mean same-day, so the texts
    ''' differ.
    ''' </summary>
    Public DayCommission() As String = New String() {"Day Commission", "即日手續費", "即日手续费", "คอมมิชั่นรายวัน"}
    Public NightCommission() As String = New String() {"Night Commission", "隔夜手續費", "隔夜手续费", "ค่าคอมมิชชั่นข้ามคืน"}

    ''' <summary>
    ''' The Chinese 存款 differs from the 入金 that InDeposit and MenuDeposit use.
    ''' </summary>
    Public Deposit() As String = New String() {"Deposit", "存款", "存款", "เงินฝาก"}
    Public DepositNumber() As String = New String() {"Deposit Number", "存款編號", "存款编号", "เลขที่เงินฝาก"}
    Public Amount() As String = New String() {"Amount", "金額", "金额", "จำนวนเงิน"}
    Public Description() As String = New String() {"Description", "描述", "描述", "รายละเอียด"}

    ''' <summary>
    ''' The English is identical to AdjustmentNumber's "Adjustment". Only the Chinese 修正編號 there
    ''' adds a number.
    ''' </summary>
    Public Adjustment() As String = New String() {"Adjustment", "修正", "修正", "การปรับ"}
    Public AdjustmentNumber() As String = New String() {"Adjustment", "修正編號", "修正编号", "รหัสการปรับ"}

    ''' <summary>
    ''' SystemStatus and SystemException share this 系統 prefix.
    ''' </summary>
    Public SystemDate() As String = New String() {"System Date", "系統日期", "系统日期", "วันที่โปรแกรม"}

    ''' <summary>
    ''' In these history entries the English and both Chinese slots are the member name itself.
    ''' </summary>
    Public ClientUserHistory() As String = New String() {"ClientUserHistory", "ClientUserHistory", "ClientUserHistory", "ประวัติการใช้งาน"}
    ''' <summary>
    ''' Unlike the other three history entries, all four slots are the member name, Thai included.
    ''' </summary>
    Public InterestRateHistory() As String = New String() {"InterestRateHistory", "InterestRateHistory", "InterestRateHistory", "InterestRateHistory"}
    Public PriceHistory() As String = New String() {"PriceHistory", "PriceHistory", "PriceHistory", "ประวัติราคา"}
    ''' <summary>
    ''' The Thai is translated, while the English and both Chinese slots keep the long member name.
    ''' </summary>
    Public TransactionNonSettledHistory() As String = New String() {"TransactionNonSettledHistory", "TransactionNonSettledHistory", "TransactionNonSettledHistory", "ประวัติรายการที่ไม่สามารถตัดตั๋วได้"}


    ''' <summary>
    ''' The Chinese 買或賣後 reads buy-or-sell, then 後 (after).
    ''' </summary>
    Public BuyorSellLater() As String = New String() {"Buy Or Sell Later", "買或賣後", "买或卖后", "ซื้อขายในไม่ช้า"}
    ''' <summary>
    ''' The Chinese is the 是否 yes/no prefix followed by Cancel's 取消.
    ''' </summary>
    Public IsCancel() As String = New String() {"Is Cancel", "是否取消", "是否取消", "ต้องการยกเลิกใช่ไหม"}

    '========================Setup Cache Control==========================
    Public SetWidth() As String = New String() {"Set Width", "設定欄闊", "设定栏阔", "กำหนดความกว้าง"}


    ''' <summary>
    ''' The English is the member name, and the Thai repeats it. MenuSpecialCaseGroup holds the same
    ''' four texts.
    ''' </summary>
    Public SpecialCaseGroup() As String = New String() {"SpecialCaseGroup", "特別情況組別", "特别情况组别", "SpecialCaseGroup"}
    ''' <summary>
    ''' SpecialCaseGroupName and SpecialCaseGroupSetting add 名稱 and 設定 to the 特別情況 stem, and their
    ''' Thai repeats the English.
    ''' </summary>
    Public SpecialCaseGroupName() As String = New String() {"Special Case Group Name", "特別情況組別名稱", "特别情况组别名称", "Special Case Group Name"}
    Public SpecialCaseGroupSetting() As String = New String() {"Special Case Group Setting", "特別情況別設定", "特别情况组别设定", "Special Case Group Setting"}

    ''' <summary>
    ''' The Chinese starts with 有效, while MenuProductAvaliableGroup uses only 貨幣組別. The member name
    ''' is used as it stands.
    ''' </summary>
    Public ProductAvaliableGroup() As String = New String() {"Product Avaliable Group", "有效貨幣組別", "有效货币组别", "กลุ่มสินค้าที่สามารถซื้อขายได้"}
    Public ProductAvaliableGroupName() As String = New String() {"Product Avaliable Group Name", "有效貨幣組別名稱", "有效货币组别名称", "ชื่อกลุ่มสินค้าที่สามารถซื้อขายได้"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese adds 設定 to ProductAvaliableGroup's text.
    ''' </summary>
    Public ProductAvaliableGroupSetting() As String = New String() {"Product Avaliable Group Setting", "有效貨幣組別設定", "有效货币组别设定", " กำหนดกลุ่มของสินค้า"}

    Public ControlName() As String = New String() {"Control Name", "控件名稱", "控件名称", "ชื่อตัวควบคุม"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese joins Product's 貨幣 with 位置.
    ''' </summary>
    Public ProductPosition() As String = New String() {"Product Position", "貨幣位置", "货币位置", " ตำแหน่งของสินค้า"}
    ''' <summary>
    ''' The Chinese and Thai texts of these Setting* captions overlap the Default* captions further
    ''' down. The English differs, for example "Default Lots" against "Default Deal Amount".
    ''' </summary>
    Public SettingDealLots() As String = New String() {"Default Lots", "預設現價數量", "预设现价数量", "จำนวนเริ่มต้น"}
    ''' <summary>
    ''' The English is identical to DefaultDealType's "Default Deal Type", and the Thai starts with
    ''' a space.
    ''' </summary>
    Public SettingDealType() As String = New String() {"Default Deal Type", "預設現價類別", "预设现价类别", " ประเภทการเริ่มต้น"}
    ''' <summary>
    ''' The English says "Default Limit Lots", while DefaultLimitAmount says "Amount" over the same
    ''' Chinese. The Thai starts with a space.
    ''' </summary>
    Public SettingLimitLots() As String = New String() {"Default Limit Lots", "預設限價單數量", "预设限价单数量", " จำนวนวงเงินเริ่มต้น"}
    ''' <summary>
    ''' The English says "Default Order Type", and DefaultLimitType says "Default Limit Type" over
    ''' the same Chinese.
    ''' </summary>
    Public SettingLimitType() As String = New String() {"Default Order Type", "預設限價單類別", "预设限价单类别", "ประเภทการสั่งซื้อสินค้าเริ่มต้น"}
    ''' <summary>
    ''' The English orders it Buy/Sell and DefaultSellBuy orders it Sell/Buy. The Chinese 預設買/賣 is
    ''' identical in both.
    ''' </summary>
    Public SettingLimitBuyOrSell() As String = New String() {"Default Buy/Sell", "預設買/賣", "预设买/卖", "การซื้อขายเริ่มต้น"}

    '========================For Message==========================
    Public MessageToClient() As String = New String() {"Message To Client", "客戶訊息", "客户讯息", "ข้อความสำหรับลูกค้า"}
    ''' <summary>
    ''' The English is the member name. The Chinese uses 號碼, where most numbers in this table use
    ''' 編號.
    ''' </summary>
    Public MessageNumber() As String = New String() {"MessageNumber", "訊息號碼", "讯息号码", "หมายเลขข้อความ"}
    Public Subject() As String = New String() {"Subject", "主題", "主题", "หัวข้อ"}
    ''' <summary>
    ''' The Chinese 內容 is identical to Content's. The Thai starts with a space.
    ''' </summary>
    Public MainText() As String = New String() {"MainText", "內容", "内容", " รายละเอียด"}
    ''' <summary>
    ''' The English is the member name, and the Thai starts with a space.
    ''' </summary>
    Public SendDate() As String = New String() {"SendDate", "送出時間", "送出时间", " เวลาที่ส่ง"}


    '========================TransactionLog==========================
    Public BuyLots() As String = New String() {"BuyLots", "買入", "买入", "  จำนวนที่ซื้อ"}
    ''' <summary>
    ''' BuyLots, SellLots and NetLots give the Thai text leading spaces, while the other slots have
    ''' none.
    ''' </summary>
    Public SellLots() As String = New String() {"SellLots", "賣出", "卖出", "  จำนวนที่ขาย"}
    ''' <summary>
    ''' The Thai has three leading spaces, against two in BuyLots and SellLots.
    ''' </summary>
    Public NetLots() As String = New String() {"NetLots", "淨倉", "净仓", "   จำนวนสุทธิ"}
    ''' <summary>
    ''' The Chinese 斬倉價 shares 斬倉 with MarginCut and CutMarginError. The Thai starts with a space.
    ''' </summary>
    Public CutPrice() As String = New String() {"CutPrice", "斬倉價", "斩仓价", " ลดราคา"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese 次數 means a count of times.
    ''' </summary>
    Public Count() As String = New String() {"Count", "次數", "次数", " ครั้ง"}
    ''' <summary>
    ''' The English here is the same "Interest" as Interest. Only the Chinese 總息口 marks it as a
    ''' total.
    ''' </summary>
    Public SumInterest() As String = New String() {"Interest", "總息口", "总息口", "ดอกเบี้ย"}
    ''' <summary>
    ''' The Chinese is 本月 (this month) followed by InDeposit's 入金. The Thai starts with a space.
    ''' </summary>
    Public MonthlyDeposit() As String = New String() {"Monthly Deposit", "本月入金", "本月入金", " รวมยอดเงินฝากประจำเดือน"}
    ''' <summary>
    ''' The Chinese is 本月 followed by Adjustment's 修正.
    ''' </summary>
    Public MonthlyAdjust() As String = New String() {"Monthly Adjust", "本月修正", "本月修正", "ปรับปรุงประจำเดือน"}
    ''' <summary>
    ''' The member name says All, while the English says "Total" and the Chinese 總. The Thai starts
    ''' with a space.
    ''' </summary>
    Public AllDeposit() As String = New String() {"Total Deposit", "總入金", "总入金", " เงินฝากสุทธิ"}
    ''' <summary>
    ''' The English says "Total Adjust" under the All prefix, like AllDeposit.
    ''' </summary>
    Public AllAdjust() As String = New String() {"Total Adjust", "總修正", "总修正", "ปรับปรุงประจำเดือน"}
    ''' <summary>
    ''' The Chinese 即月 here differs from MonthlyDeposit's 本月.
    ''' </summary>
    Public MonthlySettled() As String = New String() {"Monthly Settled", "即月平倉單", "即月平仓单", "การตัดตั๋วประจำเดือน"}
    ''' <summary>
    ''' FX and LLG are kept as literal letters inside every language's text.
    ''' </summary>
    Public MonthlyFXSettled() As String = New String() {"Monthly SettledFX", "即月平倉FX", "即月平仓FX", "การตัดตั๋วFXประจำเดือน"}
    ''' <summary>
    ''' The FX and LLG variants keep MonthlySettled's English and insert the letters without a space
    ''' after "Settled".
    ''' </summary>
    Public MonthlyLLGSettled() As String = New String() {"Monthly SettledLLG", "即月平倉LLG", "即月平仓LLG", "การตัดตั๋วLLGประจำเดือน"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese 平倉單 is Pliq's 平倉 plus 單.
    ''' </summary>
    Public SettledCount() As String = New String() {"Settled Count", "平倉單", "平仓单", " จำนวนตั๋วที่ตัด"}
    ''' <summary>
    ''' The Chinese 未平倉單 is identical to OpenPosition's Chinese. The Thai starts with a space.
    ''' </summary>
    Public NonSettledCount() As String = New String() {"NonSettled Count", "未平倉單", "未平仓单", " จำนวนตั๋วที่ยังไมได้ตัด"}

    '=========================FX=====================================
    Public AllowDeal() As String = New String() {"AllowDeal", "容許交易", "容许交易", "อนุญาตให้มีการซื้อขาย"}
    '==========================GB========================================
    Public BackOfficeAllowDeal() As String = New String() {"BackOffice AllowDeal", "後台容許交易", "后台容许交易", "BackOffice AllowDeal"}
    ''' <summary>
    ''' The Thai and both Chinese slots give one word each.
    ''' </summary>
    Public Percentage() As String = New String() {"Percentage", "百分比", "百分比", "อัตราร้อยล่ะ"}
    ''' <summary>
    ''' The English is the member name, and the Thai starts with a space.
    ''' </summary>
    Public OKStatus() As String = New String() {"OKStatus", "狀況", "状况", " สถานะ"}
    ''' <summary>
    ''' The Chinese 買入價 differs from AskPrice's 買價. The Thai starts with a space.
    ''' </summary>
    Public BuyPrice() As String = New String() {"BuyPrice", "買入價", "买入价", " ราคาซื้อ"}
    ''' <summary>
    ''' The Thai has two leading spaces and BuyPrice's has one, so the two widths differ by one
    ''' space.
    ''' </summary>
    Public SellPrice() As String = New String() {"SellPrice", "賣出價", "卖出价", "  ราคาขาย"}
    ''' <summary>
    ''' NowPrice and SpotPrice share the Chinese caption 現價 and differ in English.
    ''' </summary>
    Public NowPrice() As String = New String() {"Now Price", "現價", "现价", "   ราคาปัจจุบัน"}
    ''' <summary>
    ''' The Thai has four leading spaces and NowPrice's has three. The English captions differ while
    ''' the Chinese is shared.
    ''' </summary>
    Public SpotPrice() As String = New String() {"Spot Price", "現價", "现价", "    ราคา"}
    ''' <summary>
    ''' Sell, Buy and Pliq each give the Thai two leading spaces. The English and Chinese have none.
    ''' </summary>
    Public Sell() As String = New String() {"Sell", "賣", "卖", "  ขาย"}
    Public Buy() As String = New String() {"Buy", "買", "买", "  ซื้อ"}
    ''' <summary>
    ''' This 平倉 is the stem of SettledContract, NonSettledLots and the other 平倉 captions.
    ''' </summary>
    Public Pliq() As String = New String() {"Pliq", "平倉", "平仓", "  ซื้อขาย"}
    ''' <summary>
    ''' The English "Open Position" is identical to OpenPosition's English. The Chinese here says 合約
    ''' where OpenPosition says 單.
    ''' </summary>
    Public NonSettledContract() As String = New String() {"Open Position", "未平倉合約", "未平仓合约", " เปิดการซื้อขาย"}
    ''' <summary>
    ''' The Chinese 平倉合約 is identical to SettledTransaction's and SettledPosition's. The Thai starts
    ''' with a space.
    ''' </summary>
    Public SettledContract() As String = New String() {"Settled Contract", "平倉合約", "平仓合约", " ปลดตั๋วสัญญา"}
    '===========================Message==================================
    Public DateAndSpace() As String = New String() {"Date          :", "日期      :", "日期      :", "  วันที่"}
    ''' <summary>
    ''' Together with DateAndSpace and ClientUserAndSpace, the English captions pad to 14 characters
    ''' before the colon. That is Date and Page plus 10 spaces, and Client User plus 3.
    ''' </summary>
    Public PageAndSpace() As String = New String() {"Page          :", "頁        :", "页        :", "   หน้า"}
    ''' <summary>
    ''' The Chinese slots line up if each Chinese character takes two columns. 客戶用戶 is 8 columns
    ''' plus 2 spaces, 日期 is 4 plus 6, and 頁 is 2 plus 8, so all three reach 10 before the colon.
    ''' The Thai slots have no colon.
    ''' </summary>
    Public ClientUserAndSpace() As String = New String() {"Client User   :", "客戶用戶  :", "客户用户  :", "ลูกค้าผู้ใช้"}
    ''' <summary>
    ''' To_, Date_, Exit_ and Operator_ carry a trailing underscore, and [New] is bracketed, because
    ''' To, Date, Exit, Operator and New are Visual Basic keywords.
    ''' </summary>
    Public To_() As String = New String() {"to", "至", "至", "ถึง"}

    '===========================DealControl==============================
    Public TheLimitorderOfThisProductIsPause() As String = New String() {"The Limit order of this Product is Pause!", "此貨幣限價單暫停!", "此货币限价单暂停!", "คำสั่งนี้+สินค้าที่มีการหยุดชั่วคราว"}
    ''' <summary>
    ''' This is a whole sentence ending in "!", and nothing is appended. The Thai ends without
    ''' punctuation.
    ''' </summary>
    Public YouCannotModifyTheLotsLargeThanTheOriginalLots() As String = New String() {"You cannot modify the lots large then the original lots!", "閣下不能將下限價張數修為較原本張數的大!", "阁下不能将下限价张数修为较原本张数的大!", "คุณไม่สามารถแก้ไขอื่น ๆ ที่มีขนาดใหญ่แล้วจำนวนเดิม"}
    ''' <summary>
    ''' Texts ending in "than " open a sentence whose limit value is appended. The English keeps a
    ''' trailing space before the value, and the Chinese runs straight into the number, as in
    ''' 下限必須低於1.2345.
    ''' </summary>
    Public LowerLimitShouldBeSmallerThan() As String = New String() {"Lower should be smaller than ", "下限必須低於", "下限必须低于", "ควรเปิดตั๋วที่ต่ำกว่า"}
    ''' <summary>
    ''' The "...ThanZero" entries are whole sentences ending in "!" and take nothing appended.
    ''' </summary>
    Public LowerLimitShouldBeLargerThanZero() As String = New String() {"Lower should be larger than zero!", "下限必須大於0!", "下限必须大于0!", "ควรมากกว่าศูนย์"}
    ''' <summary>
    ''' Like LowerLimitShouldBeSmallerThan, a value is appended, for example "Upper should be larger
    ''' than " &amp; "1.2345". The Thai starts with a space.
    ''' </summary>
    Public UpperLimitShouldBeLargerThan() As String = New String() {"Upper should be larger than ", "上限必須大於", "上限必须大于", " ควรจะสูงกว่า"}
    ''' <summary>
    ''' The English calls the stop-profit level "Limit", as StopProfit's English does. The Chinese
    ''' says 止賺.
    ''' </summary>
    Public StopProfitShouldBeLargerThan() As String = New String() {"Limit should be larger than ", "止賺必須大於", "止赚必须大于", " ควรตั้งคำสั่งซื้อที่ขนาดที่ใหญ่กว่า"}
    ''' <summary>
    ''' The English calls the stop-loss level "Stop", as StopLoss's English does. A value is
    ''' appended after the trailing space.
    ''' </summary>
    Public StopLossShouldBeSmallerThan() As String = New String() {"Stop should be smaller than ", "止蝕必須小於", "止蚀必须小于", " ควรตั้งคำสั่งซื้อที่ขนาดน้อยกว่านี้"}
    ''' <summary>
    ''' This is the stop-loss form of the ...ThanZero sentences and takes nothing appended. The Thai
    ''' starts with a space.
    ''' </summary>
    Public StopLossShouldBeLargerThanZero() As String = New String() {"Stop should be larger than zero!", "止蝕必須大於0!", "止蚀必须大于0!", " ควรตั้งคำสั่งซื้อที่ขนาดมากกว่าศูนย์"}
    ''' <summary>
    ''' This is the larger-than form of StopLossShouldBeSmallerThan above. It has the same trailing
    ''' space and leading Thai space.
    ''' </summary>
    Public StopLossShouldBeLargerThan() As String = New String() {"Stop should be larger than ", "止蝕必須大於", "止蚀必须大于", " ควรตั้งคำสั่งซื้อที่ขนาดมากกว่า"}
    ''' <summary>
    ''' This is the smaller-than partner of StopProfitShouldBeLargerThan. The Thai has no leading
    ''' space.
    ''' </summary>
    Public StopProfitShouldBeSmallerThan() As String = New String() {"Limit should be smaller than ", "止賺必須小於", "止赚必须小于", "ควรตั้งคำสั่งซื้อที่น้อยกว่า"}
    ''' <summary>
    ''' This is the stop-profit form of the ...ThanZero sentences. The Chinese writes the digit 0
    ''' and the English the word "zero".
    ''' </summary>
    Public StopProfitShouldBeLargerThanZero() As String = New String() {"Limit should be larger than zero!", "止賺必須大於0!", "止赚必须大于0!", "ควรตั้งคำสั่งซื้อที่มากกว่าศูนย์"}
    ''' <summary>
    ''' No slot ends in a space, unlike the "...Than " sentences above. The Thai starts with a
    ''' space.
    ''' </summary>
    Public LargerThan() As String = New String() {"Larger Than", "高於", "高于", " สูงกว่า"}
    ''' <summary>
    ''' This mirrors LargerThan, with the same leading space in Thai only.
    ''' </summary>
    Public SmallerThan() As String = New String() {"Smaller Than", "低於", "低于", " ต่ำกว่า"}
    ''' <summary>
    ''' UserNotFound further down carries the same Chinese 找不到用戶. Its English has no "!" and a
    ''' lower-case "found".
    ''' </summary>
    Public UserIsNotFound() As String = New String() {"User is not Found!", "找不到用戶", "找不到用户", " ไม่พบผู้ใช้งาน"}
    ''' <summary>
    ''' NoRecordExist further down has similar English without "Is". Its Chinese is 沒有資料存在!, against
    ''' 沒有任何記錄 here.
    ''' </summary>
    Public NoRecordIsExist() As String = New String() {"No Record Is Exist!", "沒有任何記錄", "没有任何记录", "ไม่มีประวัติที่บันทึกไว้"}
    Public ConnectionDisconnected() As String = New String() {"Connection Disconnected!", "連線中斷", "连线中断", "การเชื่อมต่อขัดข้อง"}
    ''' <summary>
    ''' The bracketed condition is part of the text in every slot, and nothing is appended.
    ''' </summary>
    Public NoUserRecordDateShouldBetweenTheAccountValidDateAndSystemDate() As String = New String() {"No User Record! (The Date should be between the account valid date and the system date)", "沒有帳戶記錄(日期必須介乎帳戶生效日至前一個當前系統日期!)", "没有帐户记录(日期必须介乎帐户生效日至前一个当前系统日期!)", "ไม่มีประวัติลูกค้า (วันที่ควรจะเป็นระหว่างวันที่ถูกต้องของบัญชีและวันที่ระบบ"}
    ''' <summary>
    ''' The English texts in this group start with a space. They read as the tail of a sentence
    ''' whose subject is written in front. The Chinese and Thai texts start without a space.
    ''' </summary>
    Public LotShouldNotBeLargerThan() As String = New String() {" lot should not be larger than ", "數量不能大於", "数量不能大于", "จำนวนห้ามเกิน"}
    ''' <summary>
    ''' The Chinese 請輸入正數! does not mention lots, so it is identical to
    ''' PriceShouldBePositiveNumber's Chinese.
    ''' </summary>
    Public LotShouldBePositiveNumber() As String = New String() {" lot should be positive number!", "請輸入正數!", "请输入正数!", "กรุณากรอกจำนวนเต็ม"}
    ''' <summary>
    ''' The Chinese 數字輸入不正確! is identical to PriceNumberInputIncorrectly's. The leading space
    ''' applies to the English only.
    ''' </summary>
    Public LotNumberInputIncorrectly() As String = New String() {" lot number input incorrectly!", "數字輸入不正確!", "数字输入不正确!", "กรอกตัวเลขไม่ถูกต้อง"}
    ''' <summary>
    ''' The Chinese 請輸入數字! is identical to PriceShouldbeNumeric's. Only the English names the lot.
    ''' </summary>
    Public LotShouldbeNumeric() As String = New String() {" lot should be numeric!", "請輸入數字!", "请输入数字!", "กรุณากรอกตัวเลข"}
    ''' <summary>
    ''' This is the first half of a two-part message, and the multiple goes between this entry and
    ''' LotShouldbeTheMultiplierOf2. In Chinese that reads 數量必須以 + 0.5 + 為倍數!.
    ''' </summary>
    Public LotShouldbeTheMultiplierOf1() As String = New String() {" lot should be the multiplier of ", "數量必須以", "数量必须以", " จำนวนตั๋วควรจะ"}
    ''' <summary>
    ''' This closes the two-part multiplier message. The English and Thai are just "!", and the
    ''' Chinese is 為倍數!.
    ''' </summary>
    Public LotShouldbeTheMultiplierOf2() As String = New String() {"!", "為倍數!", "为倍数!", "!"}
    ''' <summary>
    ''' Unlike LotShouldNotBeLargerThan, the English ends at "than" with no trailing space. The
    ''' Chinese uses 手數 instead of 數量, and the Thai repeats the English.
    ''' </summary>
    Public LotShouldBeLargerThan() As String = New String() {" lot should be larger than", "手數需要大於", "手数需要大于", " lot should be larger than"}
    ''' <summary>
    ''' The Chinese texts for price input are word for word the lot versions. Only the English names
    ''' price or lot.
    ''' </summary>
    Public PriceShouldBePositiveNumber() As String = New String() {" price should be positive number!", "請輸入正數!", "请输入正数!", " กรุณากรอกจำนวนเต็ม"}
    ''' <summary>
    ''' The English starts with a space. The Thai text is the same as LotNumberInputIncorrectly's
    ''' Thai.
    ''' </summary>
    Public PriceNumberInputIncorrectly() As String = New String() {" price number input incorrectly!", "數字輸入不正確!", "数字输入不正确!", "กรอกตัวเลขไม่ถูกต้อง"}
    ''' <summary>
    ''' The Chinese and Thai here are the same texts as in LotShouldbeNumeric.
    ''' </summary>
    Public PriceShouldbeNumeric() As String = New String() {" price should be numeric!", "請輸入數字!", "请输入数字!", "กรุณากรอกตัวเลข"}

    '========================NewDeal===================================
    Public YourDealHasBeenVerified() As String = New String() {"Your deal has been verified", "你的交易已確認", "你的交易已确认", "การซื้อขายของคุณได้รับการยืนยันแล้ว"}
    ''' <summary>
    ''' The Chinese 成交價 is the root of LastDealPrice's 上一成交價.
    ''' </summary>
    Public DealPrice() As String = New String() {"Deal Price", "成交價", "成交价", "ราคาซื้อขาย"}
    ''' <summary>
    ''' The Chinese 買入 is identical to BuyLots' and BuyInSimple's Chinese.
    ''' </summary>
    Public BuyIn() As String = New String() {"Buy In", "買入", "买入", "ซื้อเข้า"}
    ''' <summary>
    ''' The Chinese 賣出 is identical to SellLots' and SellOutSimple's Chinese.
    ''' </summary>
    Public SellOut() As String = New String() {"Sell Out", "賣出", "卖出", "ขายออก"}
    ''' <summary>
    ''' BuyInSimple and SellOutSimple shorten only the English. The Chinese is the same as BuyIn and
    ''' SellOut.
    ''' </summary>
    Public BuyInSimple() As String = New String() {"Buy", "買入", "买入", " ซื้อเข้า"}
    ''' <summary>
    ''' As with BuyInSimple, the Thai starts with a space while the English is shortened.
    ''' </summary>
    Public SellOutSimple() As String = New String() {"Sell", "賣出", "卖出", " ขายออก"}
    ''' <summary>
    ''' The Simplified slot uses the different word 谢谢, not a character-for-character conversion of
    ''' 多謝.
    ''' </summary>
    Public ThankYou() As String = New String() {"Thank You", "多謝", "谢谢", "ขอบคุณ"}

    '======================NewDealStatus===========================================
    Public DealRejected() As String = New String() {"Deal Rejected", "交易未能完成", "交易未能完成", "การซื้อขายไม่สมบูรณ์"}
    ''' <summary>
    ''' NotEnoughMarginInLimitOrder puts 限價單 in front of this Chinese 保證金不足.
    ''' </summary>
    Public NotEnoughMargin() As String = New String() {"Not Enough Margin", "保證金不足", "保证金不足", "เงินประกันไม่เพียงพอ"}
    ''' <summary>
    ''' The Chinese 越過安全位 builds on Safe's 安全.
    ''' </summary>
    Public OverSafeFromLastDeal() As String = New String() {"Over Safe from Last Deal", "越過安全位", "越过安全位", "ไม่ปลอดภัยจากการซื้อขายล่าซื้อ"}
    Public Unknown() As String = New String() {"Unknown", "不明", "不明", "ไม่ชัดเจน"}
    ''' <summary>
    ''' The Chinese 市價 is MarketPrice's Chinese.
    ''' </summary>
    Public LargeDifferentFromCurrentPrice() As String = New String() {"Large Different From Current Price", "市價差拒太大", "市价差拒太大", "ราคาต่างจากราคาตลาดมาก"}
    Public DealStop() As String = New String() {"Deal Stop", "交易停止", "交易停止", "หยุดการซื้อขาย"}
    ''' <summary>
    ''' TradingLimitExcessInLimitOrder puts 限價單 in front of this Chinese.
    ''' </summary>
    Public TradingLimitExcess() As String = New String() {"Trading Limit Excess", "超出最大交易數量", "超出最大交易数量", "การซื้อขายเกิดกว่าที่กำหนด"}
    ''' <summary>
    ''' The English is "Account Locked". YourAccountIsLocked is the full-sentence form with the same
    ''' 戶口已鎖.
    ''' </summary>
    Public AccountLock() As String = New String() {"Account Locked", "戶口已鎖", "户口已锁", "บัญชีถูกล๊อค"}
    ''' <summary>
    ''' NotEnoughLotsForPliqLimitOrderIsWaitingForConfirmation extends this text with a second
    ''' clause in every slot.
    ''' </summary>
    Public NotEnoughLotsForPliq() As String = New String() {"Not Enough Lots For Pliq", "沒有數量以平倉", "没有数量以平仓", "ไม่มีจำนวนมากพอสำหรับการ"}
    ''' <summary>
    ''' The Chinese texts end in a colon so that a reason can follow, while English and Thai end
    ''' without one.
    ''' </summary>
    Public DealFail() As String = New String() {"Deal Fail", "交易失敗:", "交易失败:", "การซื้อขายล้มเหลว"}
    Public PriceInconsistent() As String = New String() {"Price Inconsistent", "價格不尋常", "价格不寻常", "ราคาไม่แน่นอน"}
    ''' <summary>
    ''' ProductNotExist further down is a separate message, 貨幣不存在, for a product that is absent, not
    ''' one that is unavailable.
    ''' </summary>
    Public ProductNotAvaliable() As String = New String() {"Product is not Avaliable", "貨幣不提供交易", "货币不提供交易", "สินค้าไม่สามารถซื้อขายได้"}
    ''' <summary>
    ''' The three variants below insert 因 (because of) and a reason in front of this Chinese 不正確.
    ''' </summary>
    Public LotsIncorrect() As String = New String() {"Lots number is not Correct", "數量單位不正確", "数量单位不正确", "จำนวนตั๋วไม่แน่ชัด"}
    ''' <summary>
    ''' The reason in the Chinese is LotsMultiplier's term 成交單倍數.
    ''' </summary>
    Public LotsIncorrectWithMultiplier() As String = New String() {"Lots number is not Correct With Multiplier", "數量單位因成交單倍數不正確", "数量单位因成交单倍数不正确", "จำนวนไม่ถูกต้อง"}
    ''' <summary>
    ''' The reason in the Chinese is MinLotsPerDeal's 最小成交單. The next entry uses MaxLotsPerDeal's
    ''' 最大成交單.
    ''' </summary>
    Public LotsIncorrectWithMinLots() As String = New String() {"Lots number is not Correct With Min Lots", "數量單位因最小成交單不正確", "数量单位因最小成交单不正确", "จำนวนตั๋วขั้นต่ำไม่ถูกต้อง"}
    Public LotsIncorrectWithMaxLots() As String = New String() {"Lots number is not Correct With Max Lots", "數量單位因最大成交單不正確", "数量单位因最大成交单不正确", "จำนวนสูงสุดไม่ถูกต้อง"}
    ''' <summary>
    ''' The Thai repeats the English. The Chinese puts 限價單 in front of NotEnoughMargin's text.
    ''' </summary>
    Public NotEnoughMarginInLimitOrder() As String = New String() {"Not Enough Margin In LimitOrder", "限價單保證金不足", "限价单保证金不足", "Not Enough Margin In LimitOrder"}
    ''' <summary>
    ''' The Thai repeats the English. The Chinese puts 限價單 in front of TradingLimitExcess's text.
    ''' </summary>
    Public TradingLimitExcessInLimitOrder() As String = New String() {"Trading Limit Excess In LimitOrder", "限價單超出最大交易數量", "限价单超出最大交易数量", "Trading Limit Excess In LimitOrder"}
    '======================NewDealStatus GB===========================================
    Public GroupPositionLockNotAllow() As String = New String() {"Position Lock Not Allow", "分組鎖倉不允許", "分組锁仓不允许", "Position Lock Not Allow"}
    ''' <summary>
    ''' This shares its English and Thai with GroupPositionLockNotAllow. Only the Chinese tells 分組
    ''' (group) from 貨幣 (product).
    ''' </summary>
    Public ProductPositionLockNotAllow() As String = New String() {"Position Lock Not Allow", "貨幣鎖倉不允許", "货币锁仓不允许", "Position Lock Not Allow"}
    '========================NewDealStatus==========================
    Public UserNotFound() As String = New String() {"User is not found", "找不到用戶", "找不到用户", "ไม่พบผู้ใช้"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese 正在處理 means in progress.
    ''' </summary>
    Public OtherRequestIsWaiting() As String = New String() {"Other Request is Waiting", "其他請求正在處理", "其他请求正在处理", " คำขออื่นๆกำลังดำเนินการอยู่"}
    Public TransactionTypeWrong() As String = New String() {"Transaction Type is Wrong", "交易類別錯誤", "交易类别错误", "ชนิดการซื้อขายไม่ถูกต้อง"}
    ''' <summary>
    ''' The English joins its two clauses with a period and two spaces. The Chinese uses a
    ''' full-width comma and ends with 。.
    ''' </summary>
    Public NotEnoughLotsForPliqLimitOrderIsWaitingForConfirmation() As String = New String() {"Not Enough Lots For Pliq.  LimitOrder is waiting for confirmation.", "沒有數量以平倉，限價單在確認中。", "没有数量以平仓，限价单在确认中。", "จำนวนสัญญาไม่เพียงพอสำหรับการตั้งคำสั่งซื้อ"}
    '=========================Client GB=========================================
    Public ConnectTo() As String = New String() {"Connect to ", "連線至", "连线至", "กำลังเชื่อมต่อ"}
    ''' <summary>
    ''' This completes the sentence begun by ConnectTo. In English: "Connect to " + target + "
    ''' unsuccessful.  System Message: " + detail. The leading and trailing spaces make those joins.
    ''' </summary>
    Public UnsuccesssfulSystemMessage() As String = New String() {" unsuccessful.  System Message: ", "失敗。系統訊息", "失败。系统讯息", "ข้อความในระบบเกิดข้อผิดพลาด"}

    ''' <summary>
    ''' The figures 1000 and 500 are written into the text of all four languages in these four
    ''' entries. Any other threshold needs all four slots edited.
    ''' </summary>
    Public ShouldNotBe1000LargerThanCurrentPrice() As String = New String() {" should not be 1000 larger than current price", "不能大於現價1000點!", "不能大于现价1000点!", "ห้ามสูงกว่า1000จุดในราคาปัจจุบัน"}
    ''' <summary>
    ''' This is the smaller-than twin of the entry above. The 1000 is written in every slot.
    ''' </summary>
    Public ShouldNotBe1000SmallerThanCurrentPrice() As String = New String() {" should not be 1000 smaller than current price", "不能小於現價1000點!", "不能小于现价1000点!", "ห้ามต่ำกว่า1000จุดในราคาปัจจุบัน"}
    ''' <summary>
    ''' The English and Chinese hold both an exclamation and a question, so the text reads as a
    ''' confirmation prompt. The 500 is fixed in the text.
    ''' </summary>
    Public Is500LargerThanCurrentPriceAreYouSureToCreate() As String = New String() {" is 500 larger than current price! Are you sure to create?", "大於現價500點!要確定新增嗎?", "大于现价500点!要确定新增吗?", "มากกว่าราคาปัจจุบัน500จุด ยืนยันการเพิ่มเติมหรือไม่"}
    ''' <summary>
    ''' This is the smaller-than twin of the entry above, with the same fixed 500.
    ''' </summary>
    Public Is500SmallerThanCurrentPriceAreYouSureToCreate() As String = New String() {" is 500 smaller than current price! Are you sure to create?", "小於現價500點!要確定新增嗎?", "小于现价500点!要确定新增吗?", "น้อยกว่าราคาปัจจุบัน500จุด ยืนยันการเพิ่มเติมหรือไม่"}

    ''' <summary>
    ''' The Chinese 舊密碼錯誤! combines OldPassword's 舊密碼 with 錯誤.
    ''' </summary>
    Public OldPasswordIsWrong() As String = New String() {"Old password is wrong!", "舊密碼錯誤!", "旧密码错误!", "รหัสผ่านเก่าไม่ถูกต้อง"}
    ''' <summary>
    ''' The Chinese 確認密碼錯誤! combines ConfirmPassword's 確認密碼 with 錯誤.
    ''' </summary>
    Public ConfirmPasswordIsNotMatched() As String = New String() {"Confirm password is not matched!", "確認密碼錯誤!", "确认密码错误!", "ยืนยันรหัสผ่านผิด"}
    ''' <summary>
    ''' The Thai ends with a space after the "!".
    ''' </summary>
    Public ConnectingServerErrorContactyourProvider() As String = New String() {"Connecting Server Error! Contact your Provider", "連線至伺服器出錯!請聯絡閣下供應商!", "连线至伺服器出错!请联络阁下供应商!", "โปรดติดต่อผู้ ให้บริการการเชื่อมต่อเซิร์ฟเวอร์เกิดข้อผิดพลาด! "}
    ''' <summary>
    ''' The Chinese 客戶 is the stem of ClientUser, ClientName and ClientLogin.
    ''' </summary>
    Public Client() As String = New String() {"Client", "客戶", "客户", "ลูกค้า"}
    ''' <summary>
    ''' Second has a leading space in English so it can follow a number directly, as in "30
    ''' Second(s)". The Chinese 秒 has no space.
    ''' </summary>
    Public Second() As String = New String() {" Second(s)", "秒", "秒", "วินาที"}
    ''' <summary>
    ''' SecondSimple is the short English form, " Sec". The Chinese is the same as Second.
    ''' </summary>
    Public SecondSimple() As String = New String() {" Sec", "秒", "秒", "วินาที"}

    ''' <summary>
    ''' The Chinese parallels TheLimitorderOfThisProductIsPause with 報價 in place of 限價單.
    ''' </summary>
    Public QuotationForThisProductIsPaused() As String = New String() {"Quotation for this Product is paused!", "此貨幣報價暫停!", "此货币报价暂停!", "สำหรับรายการนี้ + ลูกค้าถูกหยุดการซื้อขายชั่วคราว"}

    Public AreYouSureToLogOut() As String = New String() {"Are you sure to log out?", "你是否要登出嗎?", "你是否要登出吗?", "คุณต้องการที่จะออกจากระบบไหม?"}
    ''' <summary>
    ''' This mirrors AreYouSureToLogOut, with 關閉 in place of 登出.
    ''' </summary>
    Public AreYouSureToClose() As String = New String() {"Are you sure to close?", "你是否要關閉嗎?", "你是否要关闭吗?", "คุณแน่ใจจะปิด"}
    ''' <summary>
    ''' The English and both Chinese slots end in three ASCII dots, not an ellipsis character.
    ''' </summary>
    Public Waiting() As String = New String() {"Waiting...", "等待中...", "等待中...", "กรุณารอสักครู่"}
    ''' <summary>
    ''' The Advanced and Strong forms below insert 進階 and 增強 before 限價. CreateAdvanceLimitOrder and
    ''' CreateStrongLimitOrder use the same prefixes.
    ''' </summary>
    Public LimitOrderIsPause() As String = New String() {"Limit order is pause!", "限價暫停!", "限价暂停!", "หยุดคำสั่งซื้อ"}
    Public AdvancedLimitOrderIsPause() As String = New String() {"Advanced limit order is pause!", "進階限價暫停!", "进阶限价暂停!", "เครดิตให้ซื้อขาย"}
    Public StrongLimitOrderIsPause() As String = New String() {"Strong limit order is pause!", "增強限價暫停!", "增强限价暂停!", "หยุดเครดิตให้ซื้อ ขาย"}

    ''' <summary>
    ''' The English separates its two sentences with two spaces. The Chinese uses a full-width
    ''' comma.
    ''' </summary>
    Public TradingLimitIsExcessLimitOrderCannotBeCreated() As String = New String() {"Trading limit is Excess!  Limit order cannot be created!", "多出交易限制，不能新增限價單!", "多出交易限制，不能新增限价单!", "จำกัดคำสั่ง ไม่สามารถตั้งคำสั่งซื้อได้"}
    ''' <summary>
    ''' The order number is appended after the trailing space. The Thai text has no trailing space.
    ''' </summary>
    Public AreYouSureToDeleteLimitOrderNumber() As String = New String() {"Are you sure to delete limit order number ", "你是否要刪除限價單單號 ", "你是否要删除限价单单号 ", "คุณแน่ใจหรือไม่สำหรับการยกเลิกคำสั่งซื้อหมายเลขนี้"}
    ''' <summary>
    ''' The English ends in a space while the other slots do not. The Chinese uses NowPrice's 現價.
    ''' </summary>
    Public DealOrder() As String = New String() {"Deal Order ", "現價單", "现价单", "คำสั่งซื้อ"}
    ''' <summary>
    ''' PublicInformation and PrivateMessage both end their Chinese in 資訊 or 訊息.
    ''' </summary>
    Public PublicInformation() As String = New String() {"Public Information", "公共資訊", "公共资讯", "ข้อมูลทั่วไป"}
    Public PrivateMessage() As String = New String() {"Private Message", "私人訊息", "私人讯息", "ข้อความส่วนตัว"}

    ''' <summary>
    ''' The Chinese adds /沒此用戶, which covers a missing user in the same message.
    ''' </summary>
    Public UserOrPasswordIsIncorrect() As String = New String() {"User or Passwword is incorrect!", "用戶或密碼錯誤/沒此用戶!", "用户或密码错误/没此用户!", "ชื่อผู้ใช้หรือรหัสผ่านผิด"}
    ''' <summary>
    ''' The English separates its sentences with two spaces. The Chinese uses a full-width comma.
    ''' </summary>
    Public TheSameUserLogInAgainYouMustLogOut() As String = New String() {"The same user log in again.  You must log out!", "同一用戶已登入，閣下需登出!", "同一用户已登入，阁下需登出!", "คุณได้ลงชื่อเดิมเข้าใช้อีกครั้ง ถ้าจะออกจากระบบกรุณาคลิ๊กที่ออกสู่ระบบ"}
    ''' <summary>
    ''' The English has two spaces where a period might sit between its clauses. The Chinese uses a
    ''' comma.
    ''' </summary>
    Public SystemIsMaintainingYouNeedToLogOutTemperory() As String = New String() {"System is maintaining  You need to log out temperory!", "系統維護中，請一會後再行登入!", "系统维护中，请一会后再行登入!", "กรุณาเข้าสู่ระบบอีกครั้ง เนื่องจากตอนนี้กำลังปรับปรุงระบบ"}
    ''' <summary>
    ''' FXClient is kept as Latin letters inside both Chinese slots and the Thai.
    ''' </summary>
    Public CurrentVersionIsIncorrectPleaseRestartTheFXClientForUpdateOrContactYourProvider() As String = New String() {"Current version is incorrect.  Please restart the FXClient for update or contact your Provider!", "當前版本不正確!請重新啟請FXClient以作更新或聯系閣下之供應商!", "当前版本不正确!请重新启请FXClient以作更新或联系阁下之供应商!", "กรุณาเริ่มFXClientอีกครั้ง ถ้าจะอัพเดทเวอร์ชั่นใหม่กรุณาติดต่อระบบ"}

    ''' <summary>
    ''' CreatingLimitOrderIsSuccessIntrend keeps this English and shortens the Chinese to 新增成功!.
    ''' </summary>
    Public CreatingLimitOrderIsSuccess() As String = New String() {"Creating limit order is success!", "新增限價單成功!", "新增限价单成功!", "การซื้อขายสำเร็จ"}
    ''' <summary>
    ''' The Chinese starts with UserNotExist's 用戶不存在 and then adds the failure clause.
    ''' </summary>
    Public UserIsNotExistCreateLimitOrderIsFail() As String = New String() {"User is not exist!  Create limit order is fail!", "用戶不存在，新增限價單失敗!", "用户不存在，新增限价单失败!", "คำสั่งซื้อผิดพลาด เนื่องจากผู้ใช้ไม่ได้อยู่ในระบบ"}
    ''' <summary>
    ''' The Thai starts with a space.
    ''' </summary>
    Public MarginIsNotEnoughCreateLimitOrderIsFail() As String = New String() {"Margin is not enough!  Create limit order is fail!", "保證金不足夠，新增限價單失敗!", "保证金不足够，新增限价单失败!", " คำสั่งซื้อใหม่ล้มเหลว เนื่องจากเงินประกันไม่เพียงพอ"}
    ''' <summary>
    ''' This is the general failure message, and the two entries above name a reason.
    ''' </summary>
    Public CreatingLimitOrderIsFail() As String = New String() {"Creating limit order is fail!", "新增限價單失敗!", "新增限价单失败!", "คำสั่งซื้อขายใหม่ล้มเลวเนื่องจากเงินประกันไม่เพียงพอ"}

    ''' <summary>
    ''' The Intrend variants keep the English of the plain entries and shorten the Chinese to 新增成功,
    ''' 新增失敗 and similar.
    ''' </summary>
    Public CreatingLimitOrderIsSuccessIntrend() As String = New String() {"Creating limit order is success!", "新增成功!", "新增成功!", "คำสั่งซื้อสำเร็จ"}
    Public UserIsNotExistCreateLimitOrderIsFailIntrend() As String = New String() {"User is not exist!  Create limit order is fail!", "用戶不存在，新增失敗!", "用户不存在，新增失败!", "คำสั่งซื้อใหม่ผิดพลาด เนื่องจากผู้ใช้ไม่ได้อยู่ในระบบ"}
    ''' <summary>
    ''' The Thai is the same text as MarginIsNotEnoughCreateLimitOrderIsFail's Thai, leading space
    ''' included.
    ''' </summary>
    Public MarginIsNotEnoughCreateLimitOrderIsFailIntrend() As String = New String() {"Margin is not enough!  Create limit order is fail!", "保證金不足夠，新增失敗!", "保证金不足够，新增失败!", " คำสั่งซื้อใหม่ล้มเหลว เนื่องจากเงินประกันไม่เพียงพอ"}
    Public CreatingLimitOrderIsFailIntrend() As String = New String() {"Creating limit order is fail!", "新增失敗!", "新增失败!", "การตั้งลิมิทใหม่ผิดพลาด"}


    ''' <summary>
    ''' The Chinese is Delete's 刪除, LimitOrder's 限價單, then 成功!.
    ''' </summary>
    Public DeletingLimitOrderIsSuccess() As String = New String() {"Deleting limit order is success!", "刪除限價單成功!", "删除限价单成功!", "ลบคำสั่งที่ตั้งลิมิทไว้เป็นผลสำเร็จ"}
    ''' <summary>
    ''' This is the failure twin of DeletingLimitOrderIsSuccess, with 失敗 in place of 成功.
    ''' </summary>
    Public DeletingLimitOrderIsFail() As String = New String() {"Deleting limit order is fail!", "刪除限價單失敗!", "删除限价单失败!", "ลบคำสั่งที่ตั้งลิมิทล้มเลว"}
    ''' <summary>
    ''' Chinese and Thai say the order is under review and cannot be deleted.
    ''' </summary>
    Public LimitOrderIsVerifingDeletingIsFail() As String = New String() {"Limit order is verifing!  Deleting is fai!l", "限價單正在審理，不能刪除!", "限价单正在审理，不能删除!", "การตั้งลิมิทการซื้อขายกำลังตรวจสอบ ห้ามลบ"}

    ''' <summary>
    ''' Unlike the creating and deleting messages, the Thai repeats the English here and in
    ''' EditingLimitOrderIsFail.
    ''' </summary>
    Public EditingLimitOrderIsSuccess() As String = New String() {"Editing limit order is success!", "修改限價單成功!", "修改限价单成功!", "Editing limit order is success!"}
    Public EditingLimitOrderIsFail() As String = New String() {"Editing limit order is fail!", "修改限價單失敗!", "修改限价单失败!", "Editing limit order is fail!"}

    ''' <summary>
    ''' The Chinese ends without punctuation, while the English ends in "!".
    ''' </summary>
    Public LimitOrderIsDeletedOrTheDealIsSettled() As String = New String() {"Limit order is deleted or the deal is Settled!", "限價單已刪除或交易已平倉", "限价单已删除或交易已平仓", "การตั้งลิมิทการสั่งซื้อได้ถูกยกเลิก หรือ การตัดตั๋วเป็นผลสำเร็จ"}
    ''' <summary>
    ''' This differs from the entry above only in 新增 (created) against 刪除 (deleted).
    ''' </summary>
    Public LimitOrderIsCreatedOrTheDealIsSettled() As String = New String() {"Limit order is created or the deal is Settled!", "限價單已新增或交易已平倉", "限价单已新增或交易已平仓", "การตั้งลิมิทการสั่งซื้อใหม่สำเร็จหรือ การตัดตั๋วเป็นผลสำเร็จ"}

    ''' <summary>
    ''' The English separates its two sentences with two spaces. The Chinese uses a full-width
    ''' comma.
    ''' </summary>
    Public QuotingIsPausedPleaseContactTheDealingRoom() As String = New String() {"Quoting is paused!  Please contact the dealing room!", "報價暫停，請電報價室!", "报价暂停，请电报价室!", "กรุณาแจ้งผู้แล เนื่องจากราคาได้หยุดชะงัดลง"}
    Public ChangingIsSuccess() As String = New String() {"Changing is success!", "更改成功!", "更改成功!", "การเปลี่ยนแปลงเป็นผลสำเร็จ"}

    ''' <summary>
    ''' The Chinese 交易已平倉! uses Pliq's 平倉.
    ''' </summary>
    Public TheDealIsSettled() As String = New String() {"The deal is settled!", "交易已平倉!", "交易已平仓!", "จัดการคำสั่ง ที่ตั้งราคาของตั๋วไว้"}

    '===========================ClientUser=======================================
    Public AccountStatus() As String = New String() {"Acc. Status", "戶口狀況", "户口状况", "สถานะผู้ใช้"} 'Account status
    ''' <summary>
    ''' The English caption "View Valid Order" covers the current limit orders, and the Chinese is
    ''' 現有限價單.
    ''' </summary>
    Public CurrentLimitOrder() As String = New String() {"View Valid Order", "現有限價單", "现有限价单", "จำนวนตั๋ว หรือ สถานะที่ซื้อ ขาย"}
    ''' <summary>
    ''' The Chinese puts 已成交 (already dealt) in front of LimitOrder's 限價單. CurrentLimitOrder uses 現有
    ''' and CancelledLimitOrder uses 已刪除.
    ''' </summary>
    Public DealedLimitOrder() As String = New String() {"View Dealed Limit", "已成交限價單", "已成交限价单", "จำนวนตั๋วที่ทำการสั่งซื้อแล้ว"}
    Public CancelledLimitOrder() As String = New String() {"Cancelled LimitOrder", "已刪除限價單", "已删除限价单", "ได้ยกเลิกการตั้งลิมิทการสั่งซื้อแล้ว"}
    ''' <summary>
    ''' The Chinese 平倉合約 is identical to SettledContract's and SettledTransaction's.
    ''' </summary>
    Public SettledPosition() As String = New String() {"Settled Position", "平倉合約", "平仓合约", "ตัดตั๋ว"}
    ''' <summary>
    ''' The Chinese 本日成交 differs from TodayTransaction's 當天成交交易.
    ''' </summary>
    Public TodayDeal() As String = New String() {"Today Deal", "本日成交", "本日成交", "การซื้อขาย ณ ปัจจุบัน"}
    ''' <summary>
    ''' The English says "Open Position Average". The Chinese 持倉平均 uses 持倉, not the 未平倉 of
    ''' OpenPosition.
    ''' </summary>
    Public PositionAverage() As String = New String() {"Open Position Average", "持倉平均", "持仓平均", "เปิดตั๋วใหม่"}

    Public Good() As String = New String() {"Good", "良好", "良好", "ดี"}
    ''' <summary>
    ''' The Chinese 中斷 is the tail of ConnectionDisconnected's 連線中斷.
    ''' </summary>
    Public Disconnected() As String = New String() {"Disconnected", "中斷", "中断", "ตัดการเชื่อมต่อ"}
    ''' <summary>
    ''' The English and Chinese both pair the server state with the client closing, joined by a
    ''' period or comma.
    ''' </summary>
    Public ServerIsBusyClientIsGoingToCloseNow() As String = New String() {"Server is busy. Client is going to close now!", "伺服器繁忙中，客戶端將要關閉!", "伺服器繁忙中，客户端将要关闭!", "เซิร์ฟเวอร์ไม่ว่าง ผู้ใช้ควรปิดการใช้ก่อน"}

    ''' <summary>
    ''' The Chinese 登出 pairs with Login's 登入.
    ''' </summary>
    Public LogOut() As String = New String() {"Log Out", "登出", "登出", "ออกสู่ระบบ"}
    ''' <summary>
    ''' The Chinese 結算單 differs from the 月結單 of AccountMonthlyStatement and MenuMonthlyStatement.
    ''' </summary>
    Public Statement() As String = New String() {"Statement", "結算單", "结算单", "รายการเดินบัญชีย้อนหลัง"}
    Public Setting() As String = New String() {"Setting", "設定", "设定", "การตั้งค่า"}
    Public ChangePassword() As String = New String() {"Change Password", "更改密碼", "更改密码", "เปลี่ยนรหัสผ่าน"}
    ''' <summary>
    ''' Here 下 is the verb "place", not the 下 of LowerLimit's 下限. CreateLimitOrderIntrend has the
    ''' same English with 新增 in its place.
    ''' </summary>
    Public CreateLimitOrder() As String = New String() {"Create Limit Order", "下限價單", "下限价单", "ตั้งลิมิทราคาซื้อขาย"}
    ''' <summary>
    ''' The Chinese is 下 (place) plus 進階 plus 限價單. The English drops "Create".
    ''' </summary>
    Public CreateAdvanceLimitOrder() As String = New String() {"Advanced Limit Order", "下進階限價單", "下进阶限价单", "ตัดตั๋วการซื้อขาย"}
    ''' <summary>
    ''' This is the Strong counterpart of CreateAdvanceLimitOrder, with 增強 in place of 進階.
    ''' </summary>
    Public CreateStrongLimitOrder() As String = New String() {"Strong Limit Order", "下增強限價單", "下增强限价单", "ตัดตั๋วการซื้"}
    ''' <summary>
    ''' The Intrend forms keep the English of the plain entries and swap 下 for 新增.
    ''' </summary>
    Public CreateLimitOrderIntrend() As String = New String() {"Create Limit Order", "新增限價單", "新增限价单", "ตั้งลิมิทราคาซื้อ ขาย"}
    Public CreateAdvanceLimitOrderIntrend() As String = New String() {"Advanced Limit Order", "新增進階限價單", "新增进阶限价单", "ตัดตั๋วการซื้อขาย"}
    Public CreateStrongLimitOrderIntrend() As String = New String() {"Strong Limit Order", "新增增強限價單", "新增增强限价单", "ตัดตั๋วการซื้"}

    ''' <summary>
    ''' ConnectionStatus and MarginStatus end their Chinese in 狀況.
    ''' </summary>
    Public ConnectionStatus() As String = New String() {"Connection Status", "連線狀況", "连线状况", "สถานะการเชื่อมต่อ"}
    Public MarginStatus() As String = New String() {"Margin Status", "保證金狀況", "保证金状况", "สถานะของเงินประกัน"}
    ''' <summary>
    ''' The Chinese 剩餘時間 is remaining time.
    ''' </summary>
    Public TimeRemain() As String = New String() {"Time Remain", "剩餘時間", "剩余时间", "เวลาที่เหลือ"}
    ''' <summary>
    ''' The Chinese 新單 is identical to the [New] entry's Chinese.
    ''' </summary>
    Public NewOrder() As String = New String() {"New Order", "新單", "新单", "เปิดตั๋วใหม่"}
    ''' <summary>
    ''' Auto and AutoInGrid share the English "Auto", but the Chinese differs: 平倉 against 自動.
    ''' </summary>
    Public Auto() As String = New String() {"Auto", "平倉", "平仓", "ตัดตั๋ว"}
    ''' <summary>
    ''' AutoInGrid keeps the English "Auto" and the Thai of Auto. The Chinese 自動 is the literal word
    ''' for automatic.
    ''' </summary>
    Public AutoInGrid() As String = New String() {"Auto", "自動", "自动", "ตัดตั๋ว"}

    ''' <summary>
    ''' The Chinese 確定 differs from Confirm's 確認.
    ''' </summary>
    Public OK() As String = New String() {"OK", "確定", "确定", "ยืนยัน"}
    Public Cancel() As String = New String() {"Cancel", "取消", "取消", "ยกเลิก"}
    ''' <summary>
    ''' The Chinese 送出 matches SendDate's 送出時間.
    ''' </summary>
    Public Send() As String = New String() {"Send", "送出", "送出", "การส่ง"}
    ''' <summary>
    ''' The Chinese is 訊息. MessageType uses 信息 for the same idea.
    ''' </summary>
    Public Message() As String = New String() {"Message", "訊息", "讯息", "ข้อความ"}
    Public News() As String = New String() {"News", "新聞", "新闻", "ข่าว"}
    ''' <summary>
    ''' The Chinese is DayHighPrice's 最高 plus BidPrice's 賣價. LowBid, HighAsk and LowAsk combine
    ''' 最高/最低 with 賣價/買價 the same way.
    ''' </summary>
    Public HighBid() As String = New String() {"High Bid", "最高賣價", "最高卖价", "ราคาขายสูงสุด"}
    Public LowBid() As String = New String() {"Low Bid", "最低賣價", "最低卖价", "ราคาขายต่ำสุด"}
    Public HighAsk() As String = New String() {"High Ask", "最高買價", "最高买价", "ราคาซื้อสูงสุด"}
    Public LowAsk() As String = New String() {"Low Ask", "最低買價", "最低买价", "ราคาซื้อต่ำสุด"}
    ''' <summary>
    ''' The Intrend highs and lows write 賣出價 and 買入價 where the plain ones write 賣價 and 買價. The
    ''' English and Thai are the same.
    ''' </summary>
    Public HighBidIntrend() As String = New String() {"High Bid", "最高賣出價", "最高卖出价", "ราคาขายสูงสุด"}
    Public LowBidIntrend() As String = New String() {"Low Bid", "最低賣出價", "最低卖出价", "ราคาขายต่ำสุด"}
    Public HighAskIntrend() As String = New String() {"High Ask", "最高買入價", "最高买入价", "ราคาซื้อสูงสุด"}
    Public LowAskIntrend() As String = New String() {"Low Ask", "最低買入價", "最低买入价", "ราคาซื้อต่ำสุด"}
    ''' <summary>
    ''' The Chinese 上下 takes the first characters of UpperLimit's 上限 and LowerLimit's 下限.
    ''' </summary>
    Public UpperLower() As String = New String() {"Up and Low", "上下", "上下", "ขึ้นลง"}
    Public OldPassword() As String = New String() {"Old Password", "舊密碼", "旧密码", "รหัสผ่านเก่า"}
    Public NewPassword() As String = New String() {"New Password", "新密碼", "新密码", "รหัสผ่านใหม่"}
    Public ConfirmPassword() As String = New String() {"Confirm Password", "確認密碼", "确认密码", "ยืนยันรหัสผ่าน"}
    ''' <summary>
    ''' The Chinese 日期 is the stem of every date caption in this table.
    ''' </summary>
    Public Date_() As String = New String() {"Date", "日期", "日期", "วันที่"}
    ''' <summary>
    ''' The Chinese 賬戶 is written differently from the 戶口 in AccountStatus and AccountBalance.
    ''' </summary>
    Public Account() As String = New String() {"Account", "賬戶", "账户", "บัญชี"}
    Public Print() As String = New String() {"Print", "列印", "列印", "ปริ้น"}
    ''' <summary>
    ''' The Chinese 查詢 is the stem of ContractQuery and QueryActiveLimitOrder.
    ''' </summary>
    Public Query() As String = New String() {"Query", "查詢", "查询", "ตรวจสอบ"}

    ''' <summary>
    ''' The ASA forms keep the English "Print" and "Query" but use different Chinese wording.
    ''' </summary>
    Public ASAPrint() As String = New String() {"Print", "印出", "印出", "ปริ้น"}
    ''' <summary>
    ''' The Thai text begins with a tab character (vbTab).
    ''' </summary>
    Public ASAQuery() As String = New String() {"Query", "找尋", "找寻", vbTab & "ค้นหา"}

    ''' <summary>
    ''' The Thai renders "Show" by its sound rather than by a native word.
    ''' </summary>
    Public Show() As String = New String() {"Show", "顯示", "显示", "โชว์"}

    ''' <summary>
    ''' The Chinese and Thai of these Default* captions match the Setting* captions above. The
    ''' English says Amount where those say Lots.
    ''' </summary>
    Public DefaultDealAmount() As String = New String() {"Default Deal Amount", "預設現價數量", "预设现价数量", "จำนวนเงินการซื้อขายพื้นฐาน"}
    ''' <summary>
    ''' All four texts match SettingDealType except the Thai.
    ''' </summary>
    Public DefaultDealType() As String = New String() {"Default Deal Type", "預設現價類別", "预设现价类别", "ชนิดการซื้อขายแบบพื้นฐาน"}
    ''' <summary>
    ''' The English says "Amount" over the same Chinese that SettingLimitLots captions as "Lots".
    ''' </summary>
    Public DefaultLimitAmount() As String = New String() {"Default Limit Amount", "預設限價單數量", "预设限价单数量", "การตั้งจำนวนเงินซื้อขายพื้นฐาน"}
    ''' <summary>
    ''' The English says "Default Limit Type", where SettingLimitType says "Default Order Type".
    ''' </summary>
    Public DefaultLimitType() As String = New String() {"Default Limit Type", "預設限價單類別", "预设限价单类别", "ชนิดการการตั้งการซื้อขายพื้นฐาน"}
    ''' <summary>
    ''' The English orders it Sell/Buy, and the Chinese 預設買/賣 puts buy first.
    ''' </summary>
    Public DefaultSellBuy() As String = New String() {"Default Sell/Buy", "預設買/賣", "预设买/卖", "การซื้อขายพื้นฐาน"}

    Public DealSetting() As String = New String() {"Deal Setting", "交易設定", "交易设定", "การตั้งค่าการซื้อขาย"}
    Public LimitOrderSetting() As String = New String() {"Limit Order Setting", "限價單設定", "限价单设定", "การตั้งค่าการ จำกัด การสั่งซื้อ"}
    ''' <summary>
    ''' The member name says Currency, the English says "Product" and the Chinese 貨幣 follows
    ''' Product's wording.
    ''' </summary>
    Public CurrencySetting() As String = New String() {"Product Setting", "貨幣設定", "货币设定", "การตั้งค่าสินค้า"}
    '=================================CLientULogin=================================================
    Public Demo() As String = New String() {"Demo", "模擬", "模拟", "เดโม่"}
    ''' <summary>
    ''' The Chinese joins Demo's 模擬 with Login's 登入. RealLogin uses 真實 in the same place.
    ''' </summary>
    Public DemoLogin() As String = New String() {"Demo Login", "模擬登入", "模拟登入", "การเข้าสู่ระบบของ เดโม่"}
    ''' <summary>
    ''' The Chinese joins Client's 客戶 with Login's 登入.
    ''' </summary>
    Public ClientLogin() As String = New String() {"Client Login", "客戶登入", "客户登入", "ผู้ใช้เข้าสู่ระบบ"}

    ''' <summary>
    ''' ETrade, IGI and Prestige are left as they stand in the Chinese slots. Only ETrade has a Thai
    ''' rendering.
    ''' </summary>
    Public ETrade() As String = New String() {"E-Trade", "E-Trade", "E-Trade", "การซื้อขายแบบออนไลท์"}
    ''' <summary>
    ''' All four slots are the same Latin text, so no language changes this caption.
    ''' </summary>
    Public IGI() As String = New String() {"IGI", "IGI", "IGI", "IGI"}
    ''' <summary>
    ''' As with IGI, all four slots are the same Latin text.
    ''' </summary>
    Public Prestige() As String = New String() {"Prestige", "Prestige", "Prestige", "Prestige"}



    ''' <summary>
    ''' The version number 1.1 is written into all four texts, and .Net Framework stays in Latin
    ''' letters in the Chinese.
    ''' </summary>
    Public WindowsIsNotUpdateYouNeedDotNetFramework1_1ToRunThisAApplication() As String = New String() {"Windows is not update! You need .Net Framework 1.1 to run this application!", "視窗尚未更新，閣下需安裝.Net Framework 1.1 才能運行此應用程序", "视窗尚未更新，阁下需安装.Net Framework 1.1 才能运行此应用程序", "วินโด้ไม่อัพเดท คุณควรลงโปรแกรมNet Framework 1.1ถึงจะสามารถเข้าสู่ระบบได้"}
    ''' <summary>
    ''' The Thai text here is longer than the other slots and also names Net Framework 1.1.
    ''' </summary>
    Public WindowsIsNotUpdateYouNeedDotNetFramework2_0ToRunThisAApplication() As String = New String() {"Windows is not update! You need .Net Framework 2.0 to run this application!", "視窗尚未更新，閣下需安裝.Net Framework 2.0 才能運行此應用程序", "视窗尚未更新，阁下需安装.Net Framework 2.0 才能运行此应用程序", "วินโด้ไม่อัพเดท คุณควรลงโปรแกรมNet Framework 2.0ถึงจะสามารถเข้าสู่ระบบได้ ถ้าหากยังไมได้ควรจะลง Net Framework 1.1ก่อน"}
    ''' <summary>
    ''' The Chinese ends in a colon and the English in "!". The page address is not part of this
    ''' text.
    ''' </summary>
    Public YouCanUpdateYourWindowsThroughThisHomePage() As String = New String() {"You can update your windows throught this homepage!", "閣下可到以下網頁更新你的視窗:", "阁下可到以下网页更新你的视窗:", "คุณสามารถที่จะไปหน้าเว๊ปไซด์เพื่ออัพเดทหน้าวินโด้ของคุณ"}

    ''' <summary>
    ''' StopSimple and StopSimpleGIG are single-character captions: S and 止, T and 到. The Thai slot
    ''' keeps the Latin letter.
    ''' </summary>
    Public StopSimple() As String = New String() {"S", "止", "止", "S"}
    ''' <summary>
    ''' 到 is the same character as in ReachStatus's 到價, while StopSimple's 止 matches the stop
    ''' captions.
    ''' </summary>
    Public StopSimpleGIG() As String = New String() {"T", "到", "到", "T"}



    ''' <summary>
    ''' The English is built with + across continuation lines. The join relies on the leading space
    ''' in " this statement". The 48-hour period appears in all four texts.
    ''' </summary>
    Public StatementText() As String = New String() {"Please notify us within 48 hours if this statement of account is incorrect,  otherwise" _
        + " this statement of accounts will be deemed correct and accepted by you. Thank you .", "若上述資料有任何錯誤, 請於48小時內, 通知本公司, 否則一切責任概不負責", _
        "若上述资料有任何错误, 请于48小时内, 通知本公司, 否则一切责任概不负责", "หากพบข้อมูลผิดพลาด กรุณาแจ้งบริษัทภายใน48ชั่วโมง มิฉะนั้นบริษัทจะไม่รับผิดชอบใดๆทั้งสิ้น"}

    ''' <summary>
    ''' The English and Chinese are identical to ConnectionLogIn's. Only the Thai differs.
    ''' </summary>
    Public Login() As String = New String() {"Login", "登入", "登入", "เข้าสู่ระบบ"}
    ''' <summary>
    ''' The Chinese 真實登入 pairs with DemoLogin's 模擬登入.
    ''' </summary>
    Public RealLogin() As String = New String() {"Real Login", "真實登入", "真实登入", "เข้าสู่ระบบจริง"}

    ''' <summary>
    ''' The Chinese 刪除 is the stem of DeleteDate, DeletingLimitOrderIsSuccess and the DeleteBy
    ''' captions.
    ''' </summary>
    Public Delete() As String = New String() {"Delete", "刪除", "删除", "ลบ"}

    ''' <summary>
    ''' The lower bound 1 is part of the text in every language.
    ''' </summary>
    Public GIGPleaseInputTheDefaultDealLotsLargerThanOne() As String = New String() {"Please Input the default Deal lots Larger then 1", "預設現價數量請輸入大於1", "预设现价数量请输入大于1", "ควรเปิดสัญญาซื้อขายที่มากกว่า1"}
    ''' <summary>
    ''' This is the limit-order twin of GIGPleaseInputTheDefaultDealLotsLargerThanOne, with the same
    ''' fixed bound 1.
    ''' </summary>
    Public GIGPleaseInputTheDefaultLimitLotsLargerThanOne() As String = New String() {"Please Input the default limit lots Larger then 1", "預設限價單數量請輸入大於1", "预设限价单数量请输入大于1", "ควรตั้งสัญญาซื้อขายที่มากกว่า1"}
    ''' <summary>
    ''' The Chinese 戶口已鎖 is AccountLock's Chinese with 閣下的 in front and "!" after.
    ''' </summary>
    Public YourAccountIsLocked() As String = New String() {"Your account is Locked!", "閣下的戶口已鎖!", "阁下的户口已锁!", "บัญชีของคุณถูกล๊อค"}

    ''' <summary>
    ''' The English captions are abbreviated to "Conn." to fit, and the Chinese uses 主 for the main
    ''' link and 副 for the secondary one.
    ''' </summary>
    Public PrimaryConnection() As String = New String() {"Primary Conn.", "主連線", "主连线", "เชื่อมต่อหลัก"}
    ''' <summary>
    ''' The Chinese 副連線 pairs with PrimaryConnection's 主連線.
    ''' </summary>
    Public SecondaryConnection() As String = New String() {"Secondary Conn.", "副連線", "副连线", "เชื่อมต่อรอง"}

    ''' <summary>
    ''' The Chinese puts 交易 in front of 預設設定.
    ''' </summary>
    Public TransactionDefaultSetting() As String = New String() {"Transaction Default Setting", "交易預設設定", "交易预设设定", "การตั้งค่าการซื้อขาย"}

    '==========================Query=================================
    Public ContractQuery() As String = New String() {"Contract Query", "合約查詢", "合约查询", "แบบสอบถามการทำสัญญา"}
    ''' <summary>
    ''' The English says "Active", while the Chinese 現有 matches the wording of CurrentLimitOrder.
    ''' </summary>
    Public QueryActiveLimitOrder() As String = New String() {"Query Active Limit Order", "查詢現有限價單", "查询现有限价单", "แบบสอบถามการตั้งค่าตั๋วซื้อขาย"}

    '==========================Chart=================================
    Public Chart() As String = New String() {"Chart", "圖表", "图表", "กราฟ"}

    ''' <summary>
    ''' The Chinese is 等候. CannotCancelOrEditWhenStatusIsNotPending writes the pending state as 等待中.
    ''' </summary>
    Public Pending() As String = New String() {"Pending", "等候", "等候", "กำลังดำเนินงาน"}
    Public ClickForDetail() As String = New String() {"Click For Detail", "點擊觀看", "点击观看", "คลิ๊กเพื่อดูรายละเอียด"}
    ''' <summary>
    ''' The Thai repeats the English "Seq".
    ''' </summary>
    Public Seq() As String = New String() {"Seq", "序號", "序号", "Seq"}

    Public All() As String = New String() {"All", "全部", "全部", "ทั้งหมด"}
    Public Yes() As String = New String() {"Yes", "是", "是", "ใช่"}
    Public No() As String = New String() {"No", "否", "否", "ไม่"}
    ''' <summary>
    ''' The Chinese 退出 differs from LogOut's 登出.
    ''' </summary>
    Public Exit_() As String = New String() {"Exit", "退出", "退出", "ออกจากโปรแกรม"}

    ''' <summary>
    ''' The Chinese 兩者皆有 means both are present.
    ''' </summary>
    Public Both() As String = New String() {"Both", "兩者皆有", "两者皆有", "ทั้"}
    ''' <summary>
    ''' Inside LWClass the name System resolves to this field before the System namespace. Code
    ''' added to this class must write Global.System to reach framework types.
    ''' </summary>
    Public System() As String = New String() {"System", "系統", "系统", "ระบบ"}
    ''' <summary>
    ''' The Chinese 交易 is identical to Dealing's Chinese, and the English differs.
    ''' </summary>
    Public Trading() As String = New String() {"Trading", "交易", "交易", "การซื้อขาย"}

    Public ProfessionalQuote() As String = New String() {"Professional Quote", "專業報價", "专业报价", "เสนอราคาแบบระดับมืออาชีพ"}
    ''' <summary>
    ''' The Chinese 網格報價 pairs with ProfessionalQuote's 專業報價.
    ''' </summary>
    Public GridQuote() As String = New String() {"Grid Quote", "網格報價", "网格报价", "เสนอราคาผ่านเน็ต"}
    '==========================Position==============================
    Public OpenPosition() As String = New String() {"Open Position", "未平倉單", "未平仓单", "การเปิดราคาซื้อขาย"}
    ''' <summary>
    ''' The Chinese 未平倉總覽 makes this the overview of open positions, next to OpenPosition's 未平倉單.
    ''' </summary>
    Public PositionSummary() As String = New String() {"Position Summary", "未平倉總覽", "未平仓总览", "ดูตัวอย่างตั๋วสัญญาซื้อขายทั้งหมด"}

    ''' <summary>
    ''' The Chinese joins 戶口 with Balance's 結餘.
    ''' </summary>
    Public AccountBalance() As String = New String() {"Account Balance", "戶口結餘", "户口结余", "ยอดเงินคงเหลือ"}

    '=========================LimitOrderTrading================================================================
    Public LimitOrderTrading() As String = New String() {"LimitOrderTrading", "限價交易", "限价交易", "การตั้งตั๋วสัญญาซื้อขาย"}
    '====================TransactionLog===========================================================
    Public TodayTransaction() As String = New String() {"Today Transaction", "當天成交交易", "当天成交交易", "ตัดตั๋วสัญญาณวันที่ทำการซื้อขาย"}
    '============================Layout=============================================
    Public Layout() As String = New String() {"Layout", "版面", "版面", "เค้าโครง"}
    ''' <summary>
    ''' SaveLayout, SaveLayoutAs, SaveLayoutOnExit, DefaultLayout and LoadLayout form one menu
    ''' group, so their Chinese all end in 版面.
    ''' </summary>
    Public SaveLayout() As String = New String() {"Save Layout", "儲存版面", "储存版面", "บันทึกเค้าโครง"}
    ''' <summary>
    ''' Each layout caption ends its Chinese in 版面, and the prefix names the action.
    ''' </summary>
    Public SaveLayoutAs() As String = New String() {"Save Layout As", "另存版面", "另存版面", "บันทึกเค้าโครงเป็น"}
    Public SaveLayoutOnExit() As String = New String() {"Save Layout On Exit", "離開後儲存版面", "离开后储存版面", "บันทึกโครงสร้างก่อนออกจากระบบ"}
    Public DefaultLayout() As String = New String() {"Default Layout", "預設版面", "预设版面", "เค้าโครงพื้นฐาน"}
    Public LoadLayout() As String = New String() {"Load Layout", "載入版面", "载入版面", "โหลดเค้าโครง"}

    ''' <summary>
    ''' The Chinese 視窗 also appears in the Windows-update messages above.
    ''' </summary>
    Public Windows() As String = New String() {"Windows", "視窗", "视窗", "หน้าต่าง"}
    ''' <summary>
    ''' These are window-arrangement captions, and the Chinese gives only the direction or style.
    ''' </summary>
    Public TileHorizonal() As String = New String() {"Tile Horizonal", "水平", "水平", "แนวขวาง"}
    ''' <summary>
    ''' This pairs with TileHorizonal: 垂直 against 水平.
    ''' </summary>
    Public TileVertical() As String = New String() {"Tile Vertical", "垂直", "垂直", "แนวตรง"}
    Public Cascade() As String = New String() {"Cascade", "層疊", "层叠", "ขั้นบันได"}
    Public ArrangeIcon() As String = New String() {"Arrange Icon", "排列圖示", "排列图示", "จัดเรียงไอคอน"}
    ''' <summary>
    ''' The Chinese 全部 prefix in MinimizeAll and CloseAll matches All's Chinese.
    ''' </summary>
    Public MinimizeAll() As String = New String() {"Minimize All", "全部最小化", "全部最小化", "ย่อลงทั้งหมด"}
    Public CloseAll() As String = New String() {"Close All", "全部關閉", "全部关闭", "ปิดทั้งหมด"}
    '=======================CurrentTradingTime===============================================
    Public CurrentTradingTime() As String = New String() {"Current Trading Time", "現在交易時間", "现在交易时间", "เวลาทำการซื้อขายณตอนนี้"}
    '======================Limit order Status================================================
    Public LimitOrderStatus() As String = New String() {"Limit Order Status", "限價單狀態", "限价单状态", "สถานนะการตั้งคำสั่งซื้อ"}
    ''' <summary>
    ''' The Chinese 欄位 is the same "field" word that the IS* format messages below use.
    ''' </summary>
    Public ColumnSelect() As String = New String() {"Column Select", "欄位選擇", "栏位选择", "เลือกคอลัมน์"}
    Public PleaseChooseTheColumnNeededToShow() As String = New String() {"Please choose the column needed to show", "請選擇要顯示的欄位", "请选择要显示的栏位", "กรุณาเลือกคอลัมน์ที่จำเป็นในการแสดง"}
    ''' <summary>
    ''' Up and Down say 上移 and 下移 (move up, move down). They are not the 上限 and 下限 of UpperLimit and
    ''' LowerLimit.
    ''' </summary>
    Public Up() As String = New String() {"Up", "上移", "上移", "ขึ้น"}
    Public Down() As String = New String() {"Down", "下移", "下移", "ลง"}
    ''' <summary>
    ''' SelectAll and CancelAll pair as 全選 and 不全選. The English "Cancel All" here means clearing the
    ''' selection.
    ''' </summary>
    Public SelectAll() As String = New String() {"Select All", "全選", "全选", "เลือกทั้งหมด"}
    Public CancelAll() As String = New String() {"Cancel All", "不全選", "不全选", "ยกเลิกทุกตั๋ว"}
    ''' <summary>
    ''' The Chinese 重設 is reset.
    ''' </summary>
    Public Reset() As String = New String() {"Reset", "重設", "重设", "ตั้งค่าใหม่"}

    Public DealingForm() As String = New String() {"Dealing Form", "交易表單", "交易表单", "แบบฟอร์มการซื้อขาย"}
    ''' <summary>
    ''' The Chinese 交易 is identical to Trading's.
    ''' </summary>
    Public Dealing() As String = New String() {"Dealing", "交易", "交易", "การซื้อขาย"}
    ''' <summary>
    ''' NowYouHave and SecondsToConfirm wrap a number of seconds. Neither half has a space at the
    ''' join, so English needs one on each side of the number, while the Chinese reads straight
    ''' through: 您現在有10秒確認交易.
    ''' </summary>
    Public NowYouHave() As String = New String() {"Now you have", "您現在有", "您现在有", "ขณะนี้คุณมี"}
    ''' <summary>
    ''' The Thai also has no space at either end, so the Thai join around the number needs spaces
    ''' added by the caller, as the English does.
    ''' </summary>
    Public SecondsToConfirm() As String = New String() {"second(s) to confirm", "秒確認交易", "秒确认交易", "วินาทีในการยืนยันการซื้อขาย"}
    ''' <summary>
    ''' The Chinese is 輸入 (enter) plus Price's 價格.
    ''' </summary>
    Public EnterPrice() As String = New String() {"Enter Price", "輸入價格", "输入价格", "กรุณากรอกตัวเลขราคา"}

    ''' <summary>
    ''' The Chinese 月結單 is identical to MenuMonthlyStatement's and ASAAgentMenuMonthlyStatement's.
    ''' </summary>
    Public AccountMonthlyStatement() As String = New String() {"Account Monthly Statement", "戶口月結單", "户口月结单", "สรุปยอดรวมประจำเดือน"}
    ''' <summary>
    ''' The English and Chinese end without a space or punctuation, ready for the size to follow.
    ''' </summary>
    Public TheMaximumSizeOfTheGridQuoteIs() As String = New String() {"The maximum size of the Grid Quote is", "網格報價的最大大小是", "网格报价的最大大小是", "ขนาดของตั๋วสัญญาที่กำหนดบนอินเตอร์เน็ต"}

    Public ConnectionErrorOccurPleaserReloginLater() As String = New String() {"Connection error occur!  Please relogin later!", "連線出現問題，請稍後重新啟動。", "连线出现问题，请稍后重新启动。", "เกิดข้อผิดพลาดในการเชื่อมต่อ กรุณาเชื่อต่ออีกครั้งหนึ่ง"}
    ''' <summary>
    ''' The English ends in "." and the Chinese in 。. The download address is not part of this text.
    ''' </summary>
    Public IfUpdatingStillhasProblemYouCanDownloadFromHere() As String = New String() {"If updating still has problem, you can download from here.", "如更新繼續出現問題，可到以下網址更新。", "如更新继续出现问题，可到以下网址更新。", "หากยังพบปัญหาเดิม คุณสามารถอัพเดทโปรแกรมใหม่ได้ที่เว๊ปไซด์บริษัท"}
    '=========================User===================================================
    Public Operator_() As String = New String() {"Operator", "操作員", "操作员", "โอเปอเรเตอร์"}
    ''' <summary>
    ''' From here most Thai slots repeat the English caption.
    ''' </summary>
    Public AllowLimitOrder() As String = New String() {"Allow LimitOrder", "允許限價", "允许限价", "Allow LimitOrder"}
    ''' <summary>
    ''' The Chinese adds 進階 to AllowLimitOrder's 允許限價, and the Thai repeats the English.
    ''' </summary>
    Public AllowAdvancedLimitOrder() As String = New String() {"Allow Advanced LimitOrder", "允許進階限價", "允许进阶限价", "Allow Advanced LimitOrder"}
    ''' <summary>
    ''' PricePointAcceptRange and the LimitOrder accept-range entries end their Chinese in the same
    ''' 接受範圍.
    ''' </summary>
    Public DealAcceptRange() As String = New String() {"Deal Accept Range", "交易接受範圍", "交易接受范围", "Deal Accept Range"}
    ''' <summary>
    ''' The Chinese reads as a choice between margin per lot and leverage. MarginRequiredPerLot and
    ''' Leverage caption the two options.
    ''' </summary>
    Public MarginRequiredPerLotOrLeverage() As String = New String() {"Margin Required Per Lot Or Leverage", "以保証金或槓桿計算", "以保证金或杠杆计算", "คำนวนจากเงินประกันต่อจำนวนตั๋"}
    ''' <summary>
    ''' The Thai repeats the English. The Chinese 形式 names the type.
    ''' </summary>
    Public MarginRequiredType() As String = New String() {"Margin Required Type", "保證金形式", "保证金形式", "Margin Required Type"}
    ''' <summary>
    ''' The Thai ends with a space. MarginRequiredPerLockLot shares this English.
    ''' </summary>
    Public MarginRequiredPerLot() As String = New String() {"Margin Required Per Lot", "每手保証金", "每手保证金", "เงินประกันต่อจำนวนตั๋ว "}
    ''' <summary>
    ''' The English matches MarginRequiredPerLot. Only the Chinese 鎖倉 marks this as the
    ''' locked-position figure.
    ''' </summary>
    Public MarginRequiredPerLockLot() As String = New String() {"Margin Required Per Lot", "每手鎖倉保證金", "每手锁仓保证金", "Margin Required Per Lot"}
    ''' <summary>
    ''' The Thai repeats the English.
    ''' </summary>
    Public Leverage() As String = New String() {"Leverage", "槓桿比率", "杠杆比率", "Leverage"}
    Public AllowPositionLock() As String = New String() {"Allow Position Lock", "允許鎖倉", "允许锁仓", "สามารถล๊อคตั๋ว"}
    ''' <summary>
    ''' The Chinese 一日 matches OneDay's Chinese. AllowOneWeekLimitOrder uses OneWeek's 一週.
    ''' </summary>
    Public AllowOneDayLimitOrder() As String = New String() {"Allow One Day LimitOrder", "允許一日限價單", "允许一日限价单", "สามารถล๊อคตั๋วได้เพียงแค่วันเดียว"}
    Public AllowOneWeekLimitOrder() As String = New String() {"Allow One Week LimitOrder", "允許一週限價單", "允许一周限价单", "สามารถล๊อคตั๋วได้หนึ่งสัปดารห์"}
    Public ForceDealerConfirm() As String = New String() {"Force Dealer Confirm", "必須交易員確定", "必须交易员确定", "ต้องการยืนยันจากบัญชีผู้ใช้"}
    ''' <summary>
    ''' City and Country both start their Thai with a space.
    ''' </summary>
    Public Country() As String = New String() {"Country", "國家", "国家", " ประเทศ"}
    Public City() As String = New String() {"City", "城市", "城市", " เมือง"}
    ''' <summary>
    ''' The Chinese 州/省 covers both state and province.
    ''' </summary>
    Public State() As String = New String() {"State", "州/省", "州/省", "จังหวัด"}
    Public ZipCode() As String = New String() {"ZipCode", "地區碼", "地区码", "รหัสไปรษณีย์"}
    Public Address() As String = New String() {"Address", "地址", "地址", "ที่อยู่"}
    Public Phone() As String = New String() {"Phone", "電話", "电话", "เบอร์โทรศัพท์"}
    Public Email() As String = New String() {"Email", "電郵", "电邮", "อีเมล"}
    ''' <summary>
    ''' The Chinese adds 起始 (starting) before 入金.
    ''' </summary>
    Public DemoDeposit() As String = New String() {"Demo Deposit", "模擬起始入金", "模拟起始入金", "เดโม่คงเหลือ"}
    ''' <summary>
    ''' The English drops "Auto", while the Chinese keeps 自動.
    ''' </summary>
    Public AutoAcceptDealLots() As String = New String() {"Accept Deal Lots", "自動接受交易手數", "自动接受交易手数", "ยอมรับจำนวนตั๋วของการสั่งซื้อ"}
    Public PricePointAcceptRange() As String = New String() {"Price Point Accept Range", "價格接受範圍", "价格接受范围", "ราคาอยู่ในช่วงที่สามารถรับได้"}
    ''' <summary>
    ''' The Chinese 第二小數位 names a second decimal place, not Digit's 數位.
    ''' </summary>
    Public SecondDigit() As String = New String() {"Second Digit", "第二小數位", "第二小数位", " สองหลัก"}
    Public ConnectionLog() As String = New String() {"Connection Log", "連線記錄", "连线记录", " ประวัติการเชื่อมต่อ"}
    ''' <summary>
    ''' The Chinese 伺服器 matches NameFromPriceServer's 伺服器.
    ''' </summary>
    Public ServerMessageReceiveLog() As String = New String() {"Server Message Receive Log", "伺服器信息接受記錄", "伺服器信息接受记录", "ข้อความของเซิร์ฟเวอร์ได้รับการเข้าสู่ระบบ"}
    Public SpecialEventLog() As String = New String() {"Special Event Log", "特別事件記錄", "特别事件记录", "เข้าสู่ระบบกิจกรรมพิเศษ"}
    ''' <summary>
    ''' The Thai repeats the English from this entry through the Connection* entries below.
    ''' </summary>
    Public LoginLogoutRecordLog() As String = New String() {"Login Logout Record Log", "登入登出記錄", "登入登出记录", "Login Logout Record Log"}
    Public ConnectionNumber() As String = New String() {"Connection Number", "連線編號", "连线编号", "Connection Number"}
    Public UserType() As String = New String() {"User Type", "用戶類別", "用户类别", "User Type"}
    ''' <summary>
    ''' InternetIP and RemoteIP keep their English names in Thai. The Chinese tells the internet
    ''' address (互聯網地址) from the server address (服務器地址).
    ''' </summary>
    Public InternetIP() As String = New String() {"InternetIP", "互聯網地址", "互联网地址", "InternetIP"}
    Public RemoteIP() As String = New String() {"RemoteIP", "服務器地址", "服务器地址", "RemoteIP"}
    ''' <summary>
    ''' The Chinese 埠 is the same as Port's Chinese.
    ''' </summary>
    Public RemotePort() As String = New String() {"RemotePort", "服務器埠", "服务器埠", "RemotePort"}
    Public EventType() As String = New String() {"Event Type", "事件類型", "事件类型", "Event Type"}
    Public EventTime() As String = New String() {"Event Time", "事件時間", "事件时间", "Event Time"}
    Public EventDescription() As String = New String() {"Event Description", "事件描述", "事件描述", "Event Description"}
    ''' <summary>
    ''' The Connection* entries caption connection event types. Their English is short and fits the
    ''' EventType column.
    ''' </summary>
    Public ConnectionConnect() As String = New String() {"Connect", "連線", "连线", "Connect"}
    Public ConnectionVerify() As String = New String() {"Verify", "連線確認", "连线确认", "Verify"}
    Public ConnectionLogIn() As String = New String() {"Login", "登入", "登入", "Login"}
    Public ConnectionReLogIn() As String = New String() {"ReLogin", "重新登入", "重新登入", "ReLogin"}
    Public ConnectionPasswordWrong() As String = New String() {"Password Wrong", "密碼錯誤", "密码错误,", "Password Wrong"}
    ''' <summary>
    ''' 越時 also appears in ConfirmTimeOut and TimeOutOtherSide.
    ''' </summary>
    Public ConnectionTimeOut() As String = New String() {"Timeout", "越時", "越时", "Timeout"}
    Public ConnectionClose() As String = New String() {"Close Correctly", "正常關閉", "正常关闭", "Close Correctly"}
    Public ConnectionCloseSuddenly() As String = New String() {"Close Suddenly", "突然關閉", "突然关闭", "Close Suddenly"}
    ''' <summary>
    ''' The Chinese 雙重登入 names the double login that TheSameUserLogInAgainYouMustLogOut reports.
    ''' </summary>
    Public ConnectionDuplicateKick() As String = New String() {"Duplicate Kick", "雙重登入關閉連線", "双重登入关闭连线", "Duplicate Kick"}
    ''' <summary>
    ''' The Chinese 維護 matches SystemIsMaintainingYouNeedToLogOutTemperory. The member name is used
    ''' as it stands.
    ''' </summary>
    Public ConnectionMaintenceKick() As String = New String() {"Maintence Kick", "維護關閉連線", "维护关闭连线", "Maintence Kick"}
    Public ConnectionServerNoResponse() As String = New String() {"Server No Response", "伺服器沒有回應", "伺服器没有回应", "Server No Response"}
    Public ConnectionClientNoResponse() As String = New String() {"Client No Response", "用戶沒有反應", "用户没有反应", "Client No Response"}
    '=========================Message=================================================
    Public Dealer() As String = New String() {"Dealer", "交易員", "交易员", "Dealer"}
    Public Content() As String = New String() {"Content", "內容", "内容", "เนื้อหา"}
    ''' <summary>
    ''' The English is the member name, and the Thai starts with a space.
    ''' </summary>
    Public MessageType() As String = New String() {"MessageType", "信息內容", "信息内容", " ชนิดของข้อความ"}
    Public NewsNumber() As String = New String() {"News Number", "新聞編號", "新闻编号", "เลขที่ข่าว"}
    Public LogInOut() As String = New String() {"Log In Out", "登入登出", "登入登出", "เข้าสู่ระบบ ออกสู่ระบบ"}
    Public IP() As String = New String() {"IP", "網絡地址", "网络地址", "IP"}
    ''' <summary>
    ''' The Thai starts with a space.
    ''' </summary>
    Public Port() As String = New String() {"Port", "埠", "埠", " พอร์ต"}
    '==========================System================================================
    Public NickNameToClientWithLanguage() As String = New String() {"Nick Name To Client With Language", "客戶端含語言化別名", "客户端含语言化别名", "ภาษาของลูกค้าที่มีนามแฝง"}
    '==========================Product================================================
    Public ProductDescription() As String = New String() {"Product Description", "貨幣描述", "货币描述", "รายละเอียดสินค้า"}
    ''' <summary>
    ''' The Chinese is Product's 貨幣 plus Group's 組別. MenuProductGroup writes 分組 instead.
    ''' </summary>
    Public ProductGroup() As String = New String() {"Product Group", "貨幣組別", "货币组别", "กลุ่มสินค้า"}
    Public ProductGroupName() As String = New String() {"Product Group Name", "貨幣組別名稱", "货币组别名称", "ชื่อกลุ่มสินค้า"}
    ''' <summary>
    ''' Inside this class Color names this field, not a color type. A color type has to be written
    ''' with its full namespace here.
    ''' </summary>
    Public Color() As String = New String() {"Color", "顏色", "颜色", "สี"}
    Public DefaultProduct() As String = New String() {"Default Product", "預設貨幣", "预设货币", "สินค้าพื้นฐาน"}
    ''' <summary>
    ''' The Max/Min accept-range entries share a stem. The Markup forms add 加點.
    ''' </summary>
    Public LimitOrderMaxAcceptRange() As String = New String() {"LimitOrder Max Accept Range", "限價單最大接受範圍", "限价单最大接受范围", "LimitOrder Max Accept Range"}
    Public LimitOrderMinAcceptRange() As String = New String() {"LimitOrder Min Accept Range", "限價單最小接受範圍", "限价单最小接受范围", "LimitOrder Min Accept Range"}
    ''' <summary>
    ''' The Chinese 止賺止蝕 names both stop kinds before 限價單.
    ''' </summary>
    Public StopLimitAcceptRange() As String = New String() {"Stop Limit Accept Range", "止賺止蝕限價單接受範圍", "止赚止蚀限价单接受范围", "Stop Limit Accept Range"}
    Public LimitOrderMinAcceptRangeMarkup() As String = New String() {"LimitOrder Min Accept Range Markup", "限價單最小接受範圍加點", "限价单最小接受范围加点", "LimitOrder Min Accept Range Markup"}
    Public StopLimitAcceptRangeMarkup() As String = New String() {"Stop Limit Accept Range Markup", "止賺止蝕限價單接受範圍加點", "止赚止蚀限价单接受范围加点", "Stop Limit Accept Range Markup"}
    ''' <summary>
    ''' The Chinese 最大成交單 is the term that LotsIncorrectWithMaxLots uses.
    ''' </summary>
    Public MaxLotsPerDeal() As String = New String() {"Max Lots Per Deal", "最大成交單", "最大成交单", "Max Lots Per Deal"}
    Public MinLotsPerDeal() As String = New String() {"Min Lots Per Deal", "最小成交單", "最小成交单", "Min Lots Per Deal"}
    Public TheDataYouRequestIsTooOld() As String = New String() {"The data you request is too old.", "你所查詢之資料太舊", "你所查询之资料太旧", "ข้อมูลไม่สามารถตรวจสอบได้ เนื่องจากนานเกินไป"}
    ''' <summary>
    ''' The English says "Template". The member name is used as it stands.
    ''' </summary>
    Public ClientUserTempate() As String = New String() {"Client User Template", "客戶用戶範本", "客户用户范本", "Client User Template"}
    Public TemplateName() As String = New String() {"Template Name", "範本名稱", "范本名称", "Template Name"}
    ''' <summary>
    ''' This has the same English as MenuRole, but the Chinese 角色 differs from MenuRole's 管理組別.
    ''' </summary>
    Public Role() As String = New String() {"Role", "角色", "角色", "Role"}
    Public SystemException() As String = New String() {"System Exception", "系統異常", "系统异常", "System Exception"}
    ''' <summary>
    ''' Texts with a trailing space, such as this one and PositionSettlingRace, CancelStopLimitRace,
    ''' SourcePriceTooDifferentFromLastDatePrice and the two Message* entries, expect a detail after
    ''' them. The Chinese keeps the same trailing space.
    ''' </summary>
    Public QuoteSystemException() As String = New String() {"Quote System Exception ", "報價系統異常 ", "报价系统异常 ", "Quote System Exception "}
    ''' <summary>
    ''' The Chinese 斬倉 matches MarginCut's.
    ''' </summary>
    Public CutMarginError() As String = New String() {"Cut Margin Error", "斬倉出錯", "斩仓出错", "Cut Margin Error"}
    Public InsertLimitOrderGroupException() As String = New String() {"Insert LimitOrder Group Exception", "新增限價單組別異常", "新增限价单组别异常", "Insert LimitOrder Group Exception"}
    ''' <summary>
    ''' The Race entries caption two operations that hit the same position or order together. The
    ''' Chinese says 對搶.
    ''' </summary>
    Public PositionSettlingRace() As String = New String() {"Position Settling Race ", "平倉用戶對搶 ", "平仓用户对抢 ", "Position Settling Race "}
    ''' <summary>
    ''' The Chinese 新止賺蝕 uses the combined stop stem of PliqTransactionNumber.
    ''' </summary>
    Public NewStopLimitAndPositionSettlingRace() As String = New String() {"New StopLimit And Position Settling Race", "新止賺蝕與平倉對搶", "新止赚蚀与平仓对抢", "New StopLimit And Position Settling Race"}
    Public CancelStopLimitAndPositionSettlingRace() As String = New String() {"Cancel StopLimit And PositionSettling Race", "取消止賺蝕與平倉對搶", "取消止赚蚀与平仓对抢", "Cancel StopLimit And PositionSettling Race"}
    Public CancelStopLimitRace() As String = New String() {"Cancel Stop Limit Race ", "取消止賺蝕對搶 ", "取消止赚蚀对抢 ", "Cancel Stop Limit Race "}
    ''' <summary>
    ''' The Chinese 確認對搶 pairs with ConfirmDealRace's 交易確認對搶.
    ''' </summary>
    Public ConfirmLimitOrderRace() As String = New String() {"Confirm LimitOrder Race", "限價確認對搶", "限价确认对抢", "Confirm LimitOrder Race"}
    Public ConfirmDealRace() As String = New String() {"Confirm Deal Race", "交易確認對搶", "交易确认对抢", "Confirm Deal Race"}
    Public SourcePriceTooDifferentFromLastDatePrice() As String = New String() {"Source Price Too Different From LastDatePrice ", "來源價格跟上日收市價差距太遠 ", "来源价格跟上日收市价差距太远 ", "Source Price Too Different From LastDatePrice "}
    ''' <summary>
    ''' JoinQueryIsUnauthroized below adds 聯合 in front of this Chinese.
    ''' </summary>
    Public QueryIsUnauthorized() As String = New String() {"Query Is Unauthorized", "查詢沒有權限", "查询没有权限", "Query Is Unauthorized"}
    ''' <summary>
    ''' All four texts start with a space, so they follow a subject written in front.
    ''' </summary>
    Public QueryAuthorizationError() As String = New String() {" Query Authorization Error", " 查詢權限出錯", " 查询权限出错", " Query Authorization Error"}
    Public JoinQueryIsUnauthroized() As String = New String() {"Join Query Is Unauthroized", "聯合查詢沒有權限", "联合查询没有权限", "Join Query Is Unauthroized"}
    ''' <summary>
    ''' The Chinese spells out the reason after 用戶, and the Thai repeats the English.
    ''' </summary>
    Public ClientKickBecauseClientCannotIgnoreMargin() As String = New String() {"Client Kick Because Client Cannot Ignore Margin", "用戶不能忽略保證金固被踢出", "用户不能忽略保证金固被踢出", "Client Kick Because Client Cannot Ignore Margin"}
    Public ClientKickBecauseMustQuoteBeforeWantConfirmTransaction() As String = New String() {"Client Kick Because Must Quote Before WantConfirmTransaction", "用戶企圖未報價而交易固被踢出", "用户企图未报价而交易固被踢出", "Client Kick Because Must Quote Before WantConfirmTransaction"}
    Public ClientKickBecauseDuplicateQuote() As String = New String() {"Client Kick Because Duplicate Quote", "用戶不能查詢兩次報價固被踢出", "用户不能查询两次报价固被踢出", "Client Kick Because Duplicate Quote"}
    ''' <summary>
    ''' The English runs QuoteCancel and DuplicateQuote together, so it has fewer spaces than the
    ''' Chinese has words.
    ''' </summary>
    Public DealerQuoteCancelBecauseDuplicateQuote() As String = New String() {"Dealer QuoteCancel Because DuplicateQuote", "交易取消之前報價因不能查詢兩次報價", "交易取消之前报价因不能查询两次报价", "Dealer QuoteCancel Because DuplicateQuote"}
    Public DBUpdateIsUnauthorized() As String = New String() {"DBUpdate Is Unauthorized", "資料庫修改沒有權限", "资料库修改没有权限", "DBUpdate Is Unauthorized"}
    Public NoQuoteToBeTimeOut() As String = New String() {"No Quote To Be TimeOut", "沒有報價記錄列為過時", "没有报价记录列为过时", "No Quote To Be TimeOut"}
    Public NoQuoteToBeCancel() As String = New String() {"No Quote To Be Cancel", "沒有報價記錄列為取消", "没有报价记录列为取消", "No Quote To Be Cancel"}
    Public MessageReceivedForUnverifiedConnection() As String = New String() {"Message Received For Unverified Connection ", "連線未確認而收到訊息 ", "连线未确认而收到讯息 ", "Message Received For Unverified Connection "}
    Public MessageIsUnauthorized() As String = New String() {"Message Is Unauthorized ", "訊息沒有權限 ", "讯息没有权限 ", "Message Is Unauthorized "}
    ''' <summary>
    ''' The Thai repeats the English.
    ''' </summary>
    Public Success() As String = New String() {"Success", "成功", "成功", "Success"}
    ''' <summary>
    ''' The Chinese 用戶不存在 opens UserIsNotExistCreateLimitOrderIsFail.
    ''' </summary>
    Public UserNotExist() As String = New String() {"User Not Exist", "用戶不存在", "用户不存在", "User Not Exist"}
    ''' <summary>
    ''' The Chinese writes the digit 0, and the English spells "Zero".
    ''' </summary>
    Public LimitOrderNumberShouldBeZero() As String = New String() {"LimitOrder Number Should Be Zero", "限價單號必須為0", "限价单号必须为0", "LimitOrder Number Should Be Zero"}
    Public LimitOrderNumberNotFound() As String = New String() {"LimitOrder Number Not Found", "找不到限價單號", "找不到限价单号", "LimitOrder Number Not Found"}
    Public OrderTypeShouldBeEmpty() As String = New String() {"OrderType Should Be Empty", "交易類別必須空", "交易类别必须空", "OrderType Should Be Empty"}
    Public ProductNotExist() As String = New String() {"Product Not Exist", "貨幣不存在", "货币不存在", "Product Not Exist"}
    ''' <summary>
    ''' The Product, Group and System scopes each have four entries, for LimitOrder, Advanced,
    ''' OneDay and OneWeek, which makes twelve in all.
    ''' </summary>
    Public ProductNotAllowLimitOrder() As String = New String() {"Product Not Allow LimitOrder", "貨幣不允許限價", "货币不允许限价", "Product Not Allow LimitOrder"}
    Public ProductNotAllowAdvancedLimitOrder() As String = New String() {"Product Not Allow Advanced LimitOrder", "貨幣不允許進階限價", "货币不允许进阶限价", "Product Not Allow Advanced LimitOrder"}
    Public ProductNotAllowOneDayLimitOrder() As String = New String() {"Product Not Allow One Day LimitOrder", "貨幣不允許一日限價", "货币不允许一日限价", "Product Not Allow One Day LimitOrder"}
    Public ProductNotAllowOneWeekLimitOrder() As String = New String() {"Product Not Allow One Week LimitOrder", "貨幣不允許一週限價", "货币不允许一周限价", "Product Not Allow One Week LimitOrder"}
    ''' <summary>
    ''' The Group entries follow the same four-kind pattern as the Product entries above.
    ''' </summary>
    Public GroupNotAllowLimitOrder() As String = New String() {"Group Not Allow LimitOrder", "分組不允許限價", "分组不允许限价", "Group Not Allow LimitOrder"}
    Public GroupNotAllowAdvancedLimitOrder() As String = New String() {"Group Not Allow Advanced LimitOrder", "分组不允許進階限價", "分组不允许进阶限价", "Group Not Allow Advanced LimitOrder"}
    Public GroupNotAllowOneDayLimitOrder() As String = New String() {"Group Not Allow One Day LimitOrder", "分组不允許一日限價", "分组不允许一日限价", "Group Not Allow One Day LimitOrder"}
    Public GroupNotAllowOneWeekLimitOrder() As String = New String() {"Group Not Allow One Week LimitOrder", "分组不允許一週限價", "分组不允许一周限价", "Group Not Allow One Week LimitOrder"}
    Public SystemNotAllowLimitOrder() As String = New String() {"System Not Allow LimitOrder", "系統不允許限價", "系統不允许限价", "System Not Allow LimitOrder"}
    Public SystemNotAllowAdvancedLimitOrder() As String = New String() {"System Not Allow Advanced LimitOrder", "系統不允許進階限價", "系統不允许进阶限价", "System Not Allow Advanced LimitOrder"}
    Public SystemNotAllowOneDayLimitOrder() As String = New String() {"System Not Allow One Day LimitOrder", "系統不允許一日限價", "系統不允许一日限价", "System Not Allow One Day LimitOrder"}
    Public SystemNotAllowOneWeekLimitOrder() As String = New String() {"System Not Allow One Week LimitOrder", "系統不允許一週限價", "系統不允许一周限价", "System Not Allow One Week LimitOrder"}
    ''' <summary>
    ''' The Chinese 平倉號碼 uses 號碼, where PliqTransactionNumber says 成交編號.
    ''' </summary>
    Public PliqTransactionNumberNotFound() As String = New String() {"Pliq Transaction Number Not Found", "找不到平倉號碼", "找不到平仓号码", "Pliq Transaction Number Not Found"}
    Public PliqBuyorSellError() As String = New String() {"Pliq Buy or Sell Error", "平倉的買或賣出錯", "平仓的买或卖出错", "Pliq Buy or Sell Error"}
    ''' <summary>
    ''' These captions state the limit-order field rules in words. Upper or lower must be set. Upper
    ''' and lower together take no stop values. A stop limit has only one of upper or lower.
    ''' </summary>
    Public UpperLimitOrLowerLimitMustHaveValue() As String = New String() {"Upper Limit Or Lower Limit Must Have Value", "上限或下限必須有資料", "上限或下限必须有资料", "Upper Limit Or Lower Limit Must Have Value"}
    ''' <summary>
    ''' The Chinese states the rule as a condition: with both upper and lower set, there must be no
    ''' stop values.
    ''' </summary>
    Public UpperAndLowerLimitDontHaveStopLossOrStopProfit() As String = New String() {"Upper And Lower Limit Don't Have Stop Loss Or Stop Profit", "有上限和下限時必須沒有止賺或止蝕", "有上限和下限时必须没有止赚或止蚀", "Upper And Lower Limit Don't Have Stop Loss Or Stop Profit"}
    Public StopLossOrStopProfitCannotBePliqLimitOrder() As String = New String() {"Stop Loss Or Stop Profit Cannot Be Pliq LimitOrder", "平倉限價不能有止賺或止蝕", "平仓限价不能有止赚或止蚀", "Stop Loss Or Stop Profit Cannot Be Pliq LimitOrder"}
    Public StopLimitDontHaveStopLossOrStopProfit() As String = New String() {"Stop Limit Don't Have Stop Loss Or Stop Profit", "止賺蝕限價不能有止賺或止蝕值", "止赚蚀限价不能有止赚或止蚀值", "Stop Limit Don't Have Stop Loss Or Stop Profit"}
    Public StopLimitOnlyHasUpperOrLower() As String = New String() {"Stop Limit Only Has Upper Or Lower", "止賺蝕限價只能有上限或下限", "止赚蚀限价只能有上限或下限", "Stop Limit Only Has Upper Or Lower"}
    ''' <summary>
    ''' The Chinese 平倉限價類別 names the Pliq limit type.
    ''' </summary>
    Public StopLimitOnlySupportPliqLimitOrderType() As String = New String() {"Stop Limit Only Support Pliq LimitOrder Type", "止賺蝕限價只支援平倉限價類別", "止赚蚀限价只支援平仓限价类别", "Stop Limit Only Support Pliq LimitOrder Type"}
    ''' <summary>
    ''' MustEditUpperLimitOnly and MustEditLowerLimitOnly differ only in 上限 against 下限.
    ''' </summary>
    Public MustEditUpperLimitOnly() As String = New String() {"Must Edit Upper Limit Only", "只能修改上限", "只能修改上限", "Must Edit Upper Limit Only"}
    Public MustEditLowerLimitOnly() As String = New String() {"Must Edit Lower Limit Only", "只能修改下限", "只能修改下限", "Must Edit Lower Limit Only"}
    ''' <summary>
    ''' Upper, Lower, StopProfit and StopLoss each have three entries: must be a number, too far and
    ''' too close.
    ''' </summary>
    Public UpperLimitMustNumber() As String = New String() {"Upper Limit Must Number", "上限必須是數字", "上限必须是数字", "Upper Limit Must Number"}
    Public UpperLimitTooFarFromMarket() As String = New String() {"Upper Limit Too Far From Market", "上限與市場價差距太大", "上限与市场价差距太大", "Upper Limit Too Far From Market"}
    Public UpperLimitTooCloseFromMarket() As String = New String() {"Upper Limit Too Close From Market", "上限與市場價差距太小", "上限与市场价差距太小", "Upper Limit Too Close From Market"}
    Public LowerLimitMustNumber() As String = New String() {"Lower Limit Must Number", "下限必須是數字", "下限必须是数字", "Lower Limit Must Number"}
    Public LowerLimitTooFarFromMarket() As String = New String() {"Lower Limit Too Far From Market", "下限與市場價差距太大", "下限与市场价差距太大", "Lower Limit Too Far From Market"}
    Public LowerLimitTooCloseFromMarket() As String = New String() {"Lower Limit Too Close From Market", "下限與市場價差距太小", "下限与市场价差距太小", "Lower Limit Too Close From Market"}
    Public StopProfitMustNumber() As String = New String() {"Stop Profit Must Number", "止賺必須是數字", "止赚必须是数字", "Stop Profit Must Number"}
    Public StopProfitTooFarFromLimit() As String = New String() {"Stop Profit Too Far From Market", "止賺與價格差距太大", "止赚与价格差距太大", "Stop Profit Too Far From Market"}
    Public StopProfitTooCloseFromLimit() As String = New String() {"Stop Profit Too Close From Limit", "止賺與價格差距太小", "止赚与价格差距太小", "Stop Profit Too Close From Limit"}
    Public StopLossMustNumber() As String = New String() {"Stop Loss Must Number", "止蝕必須是數字", "止蚀必须是数字", "Stop Loss Must Number"}
    Public StopLossTooFarFromLimit() As String = New String() {"Stop Loss Too Far From Market", "止蝕與價格差距太大", "止蚀与价格差距太大", "Stop Loss Too Far From Market"}
    Public StopLossTooCloseFromLimit() As String = New String() {"Stop Loss Too Close From Limit", "止蝕與價格差距太小", "止蚀与价格差距太小", "Stop Loss Too Close From Limit"}
    ''' <summary>
    ''' The Chinese uses 手數, matching LotShouldBeLargerThan.
    ''' </summary>
    Public LotsNumberNotValid() As String = New String() {"Lots Number Not Valid", "手數不正確", "手数不正确", "Lots Number Not Valid"}
    ''' <summary>
    ''' Edit and cancel are refused in any status other than pending. The Pending entry gives that
    ''' status its caption.
    ''' </summary>
    Public CannotCancelOrEditWhenStatusIsNotPending() As String = New String() {"Cannot Cancel Or Edit When Status Is Not Pending", "當限價狀態不是等待中，不能刪除或修改", "当限价状态不是等待中，不能删除或修改", "Cannot Cancel Or Edit When Status Is Not Pending"}
    Public ReachStatusInvalid() As String = New String() {"Reach Status Invalid", "到價狀況不正確", "到價狀況不正確", "Reach Status Invalid"}
    ''' <summary>
    ''' The three String Wrong entries share 字串不正確. The Chinese subjects are 限價類別, 時限 and 到價狀況.
    ''' </summary>
    Public LimitOrderTypeStringWrong() As String = New String() {"LimitOrder Type String Wrong", "限價類別字串不正確", "限价类别字串不正确", "LimitOrder Type String Wrong"}
    Public DurationStringWrong() As String = New String() {"Duration String Wrong", "時限字串不正確", "时限字串不正确", "Duration String Wrong"}
    Public ReachStatusStringWrong() As String = New String() {"ReachStatus String Wrong", "到價狀況字串不正確", "到价状况字串不正确", "ReachStatus String Wrong"}
    ''' <summary>
    ''' This pairs with NormalLimitCannotChangeToStopLimit, with the two limit kinds swapped in
    ''' every slot.
    ''' </summary>
    Public StopLimitCannotChangeToNormalLimit() As String = New String() {"Stop Limit Cannot Change To Normal Limit", "止賺蝕限價不能轉為普通限價", "止赚蚀限价不能转为普通限价", "Stop Limit Cannot Change To Normal Limit"}
    Public NormalLimitCannotChangeToStopLimit() As String = New String() {"Normal Limit Cannot Change To Stop Limit", "普通限價不能轉為止賺蝕限價", "普通限价不能转为止赚蚀限价", "Normal Limit Cannot Change To Stop Limit"}
    Public NormalLimitDontSupportPliqLimitOrderType() As String = New String() {"Normal Limit Don't Support Pliq Limit OrderType", "普通限價不支援平倉限價類別", "普通限价不支援平仓限价类别", "Normal Limit Don't Support Pliq Limit OrderType"}
    ''' <summary>
    ''' The member name says Rejected, while the English says "Not Success". The Chinese matches
    ''' CreatingLimitOrderIsFail without "!".
    ''' </summary>
    Public NewLimitOrderRejected() As String = New String() {"New LimitOrder Not Success", "新增限價單失敗", "新增限价单失败", "New LimitOrder Not Success"}
    Public DeleteLimitOrderRejected() As String = New String() {"Delete LimitOrder Not Success", "刪除限價單失敗", "删除限价单失败", "Delete LimitOrder Not Success"}
    Public EditLimitOrderRejected() As String = New String() {"Edit LimitOrder Not Success", "修改限價單失敗", "修改限价单失败", "Edit LimitOrder Not Success"}
    ''' <summary>
    ''' The Verifying entries end their Chinese in 確認中.
    ''' </summary>
    Public NewLimitOrderVerifying() As String = New String() {"New LimitOrder Verifying", "新增限價單確認中", "新增限价单确认中", "New LimitOrder Verifying"}
    Public DeleteLimitOrderVerifying() As String = New String() {"Delete LimitOrder Verifying", "刪除限價單確認中", "删除限价单确认中", "Delete LimitOrder Verifying"}
    Public EditLimitOrderVerifying() As String = New String() {"Edit LimitOrder Verifying", "修改限價單確認中", "修改限价单确认中", "Edit LimitOrder Verifying"}
    ''' <summary>
    ''' The Chinese says no other limit action is possible while one is 確認中.
    ''' </summary>
    Public CannotOperateLimitOrderWhileVerifying() As String = New String() {"Cannot Operate Limit Order While Verifyin", "當有限價在確認中時，不能進行限價其他動作", "当有限价在确认中时，不能进行限价其他动作", "Cannot Operate Limit Order While Verifyin"}
    ''' <summary>
    ''' The Chinese 對方越時 uses ConnectionTimeOut's 越時.
    ''' </summary>
    Public TimeOutOtherSide() As String = New String() {"Other Site Time Out", "對方越時", "对方越时", "Other Site Time Out"}
    ''' <summary>
    ''' The Chinese 新單 matches NewOrder's Chinese.
    ''' </summary>
    Public [New]() As String = New String() {"New", "新單", "新单", "New"}

    ''' <summary>
    ''' The Chinese uses 需要保證金, while MarginRequired says 需用保證金.
    ''' </summary>
    Public UserMarginRequired() As String = New String() {"User Margin Required", "用戶需要保證金", "用户需要保证金", "User Margin Required"}
    Public UserLeverage() As String = New String() {"User Leverage", "用戶槓杆", "用户杠杆", "User Leverage"}
    Public ProductMarginRequired() As String = New String() {"Product Margin Required", "貨幣需要保證金", "货币需要保证金", "Product Margin Required"}
    ''' <summary>
    ''' The English and Chinese are identical to UpperLimit's. The Thai repeats the English.
    ''' </summary>
    Public Upper() As String = New String() {"Upper", "上限", "上限", "Upper"}
    Public Lower() As String = New String() {"Lower", "下限", "下限", "Lower"}
    ''' <summary>
    ''' The DeleteBy entries end their Chinese in 刪除 and name the actor in front.
    ''' </summary>
    Public DeleteByClient() As String = New String() {"Delete By Client", "客戶刪除", "客户删除", "Delete By Client"}
    Public DeleteByDealer() As String = New String() {"Delete By Dealer", "交易員刪除", "交易员删除", "Delete By Dealer"}
    Public DeleteByPliq() As String = New String() {"Delete By Pliq", "平倉刪除", "平仓删除", "Delete By Pliq"}
    Public DeleteByServer() As String = New String() {"Delete By Server", "伺服器刪除", "伺服器删除", "Delete By Server"}
    ''' <summary>
    ''' These captions pair a limit side with a stop side: 上限及止蝕 is the upper limit with stop loss.
    ''' The other three follow the same pattern.
    ''' </summary>
    Public UpperLoss() As String = New String() {"Upper Loss", "上限及止蝕", "上限及止蚀", "Upper Loss"}
    ''' <summary>
    ''' This follows the pairing pattern in UpperLoss's summary: upper limit with stop profit.
    ''' </summary>
    Public UpperProfit() As String = New String() {"Upper Profit", "上限及止賺", "上限及止赚", "Upper Profit"}
    Public LowerLoss() As String = New String() {"Lower Loss", "下限及止蝕", "下限及止蚀", "Lower Loss"}
    Public LowerProfit() As String = New String() {"Lower Profit", "下限及止賺", "下限及止赚", "Lower Profit"}
    ''' <summary>
    ''' OneWeek and OneDay caption the durations that AllowOneDayLimitOrder, AllowOneWeekLimitOrder
    ''' and the matching NotAllow messages refer to.
    ''' </summary>
    Public OneWeek() As String = New String() {"One Week", "一週", "一周", "One Week"}
    ''' <summary>
    ''' The Chinese 一日 is used inside AllowOneDayLimitOrder.
    ''' </summary>
    Public OneDay() As String = New String() {"One Day", "一日", "一日", "One Day"}
    ''' <summary>
    ''' ClientQuote and DealerQuote differ only in 客戶 against 交易員.
    ''' </summary>
    Public ClientQuote() As String = New String() {"Client Quote", "客戶報價", "客户报价", "Client Quote"}
    Public DealerQuote() As String = New String() {"Dealer Quote", "交易員報價", "交易员报价", "Dealer Quote"}
    Public ClientCancel() As String = New String() {"Client Cancel", "客戶取消", "客户取消", "Client Cancel"}
    ''' <summary>
    ''' The Chinese 確認 differs from OK's 確定.
    ''' </summary>
    Public Confirm() As String = New String() {"Confirm", "確認", "确认", "Confirm"}
    Public WrongPrice() As String = New String() {"Wrong Price", "價格錯誤", "价格错误", "Wrong Price"}
    ''' <summary>
    ''' ConfirmBy, DealBy, LimitOrderBy, MarginCutBy and RejectBy put 交易員 in front of the action in
    ''' Chinese.
    ''' </summary>
    Public ConfirmBy() As String = New String() {"Confirm By", "交易員確認", "交易员确认", "Confirm By"}
    Public DealBy() As String = New String() {"Deal By", "交易員交易", "交易员交易", "Deal By"}
    Public LimitOrderBy() As String = New String() {"LimitOrderBy", "交易員限價", "交易员限价", "LimitOrderBy"}
    ''' <summary>
    ''' The Chinese 斬倉 matches CutMarginError's.
    ''' </summary>
    Public MarginCut() As String = New String() {"Margin Cut", "斬倉", "斩仓", "Margin Cut"}
    Public MarginCutBy() As String = New String() {"Margin Cut By", "交易員斬倉", "交易员斩仓", "Margin Cut By"}
    Public RejectBy() As String = New String() {"Reject By", "交易員拒絕", "交易员拒绝", "Reject By"}
    ''' <summary>
    ''' The Chinese 確認越時 combines Confirm's 確認 with ConnectionTimeOut's 越時.
    ''' </summary>
    Public ConfirmTimeOut() As String = New String() {"Confirm TimeOut", "確認越時", "确认越时", "Confirm TimeOut"}
    ''' <summary>
    ''' The Chinese 現價 matches NowPrice's Chinese.
    ''' </summary>
    Public VeryDifferentFromCurrentPrice() As String = New String() {"Price Too Different", "與現價差距太大", "与现价差距太大", "Price Too Different"}
    ''' <summary>
    ''' The English is built with + across continuation lines and written out again for the Thai
    ''' slot. Editing the English means editing both copies.
    ''' </summary>
    Public YouCannotChangeTheMarginRequiredPerLotMaxLotsMinLotsWhenTheGroupHasSomeNonSettledTransaction() As String = New String() {"You cannot to change the 'Margin Required Per Lot', 'Max Lots Per Deal' and " _
     + " 'Min Lots Per Deal' when the group has some non Settled Transaction.", "當有些未平倉合約在此分組時，你不能改變那個分組的每手保證金、最小成交單或最大成交單。", "当有些未平仓合约在此分组时，你不能改变那个分组的每手保证金、最小成交单或最大成交单。", "You cannot to change the 'Margin Required Per Lot', 'Max Lots Per Deal' and " _
     + " 'Min Lots Per Deal' when the group has some non Settled Transaction."}
    ''' <summary>
    ''' Like the entry above, the English text is repeated in the Thai slot through a second
    ''' continued expression.
    ''' </summary>
    Public WhenThereAreSomeNonsettledTransactionForTheClientAndTheGroupsHavingDifferentMarginRequiredPerLotMaxLotsMinLotsYouCannotChangeTheGroupOfTheClient() As String = New String() {"When there are some non-settled transaction for the client and the groups have different 'Margin Required Per Lot', 'Max Lots Per Deal' or " _
     + " 'Min Lots Per Deal' value, you cannot to change the group of the client.", "當客戶存在一些未平倉合約和這兩個組別之間存在不同的每手保證金、最小成交單或最大成交單時，你不能改變那個客戶的分組。", "当客户存在一些未平仓合约和这两个组别之间存在不同的每手保证金、最小成交单或最大成交单时，你不能改变那个客户的分组。", "When there are some non-settled transaction for the client and the groups have different 'Margin Required Per Lot', 'Max Lots Per Deal' or " _
     + " 'Min Lots Per Deal' value, you cannot to change the group of the client."}

    ''' <summary>
    ''' The Menu* captions are admin menu items. Several share Chinese with labels above but have
    ''' their own English.
    ''' </summary>
    Public MenuFileMain() As String = New String() {"File Main", "檔案", "档案", "เมนู"}
    ''' <summary>
    ''' The Chinese adds 資料 (data) to Client's 客戶.
    ''' </summary>
    Public MenuCustomer() As String = New String() {"Customer", "客戶資料", "客户资料", "ข้อมูลลูกค้า"}
    Public MenuAgent() As String = New String() {"Agent", "經紀資料", "经纪资料", "ข้อมูลตัวแทน"}
    ''' <summary>
    ''' The English "Product" matches Product, and the Chinese says 貨幣種類.
    ''' </summary>
    Public MenuProduct() As String = New String() {"Product", "貨幣種類", "货币种类", "ชนิดของเงินตรา"}
    Public MenuPrice() As String = New String() {"Price", "即時價位", "即时价位", "ราคา"}
    ''' <summary>
    ''' All four texts are identical to Group's.
    ''' </summary>
    Public MenuGroupMenu() As String = New String() {"Group", "組別", "组别", "กลุ่ม"}

    ''' <summary>
    ''' The English is run together as "GroupSetting". The Chinese adds 設定 to Group's 組別.
    ''' </summary>
    Public MenuGroupSetting() As String = New String() {"GroupSetting", "組別設定", "组别设定", "การตั้งค่ากลุ่ม"}
    Public MenuInterestGroupMenu() As String = New String() {"InterestGroup", "利息組別", "利息组别", "กลุ่มดอกเบี้"}
    Public MenuInterestRate() As String = New String() {"InterestRate", "利息設定", "利息设定", "การตั้งค่าดอกเบี้ย"}
    ''' <summary>
    ''' The Chinese 貨幣組別 is identical to ProductGroup's Chinese.
    ''' </summary>
    Public MenuProductAvaliableGroup() As String = New String() {"ProductAvaliableGroup", "貨幣組別", "货币组别", "กลุ่มสินค้า"}
    Public MenuProductAvaliableGroupSetting() As String = New String() {"ProductAvaliableGroupSetting", "貨幣組別設定", "货币组别设定", "การตั้งค่ากลุ่มสินค้า"}
    ''' <summary>
    ''' All four texts are identical to SpecialCaseGroup's.
    ''' </summary>
    Public MenuSpecialCaseGroup() As String = New String() {"SpecialCaseGroup", "特別情況組別", "特别情况组别", "SpecialCaseGroup"}
    Public MenuSpecialCaseGroupSetting() As String = New String() {"SpecialCaseGroupSetting", "特別情況組別設定", "特别情况组别设定", "SpecialCaseGroupSetting"}

    ''' <summary>
    ''' The English "Dealer" matches Dealer, and the Chinese adds 設定.
    ''' </summary>
    Public MenuDealer() As String = New String() {"Dealer", "交易員設定", "交易员设定", "การตั้งค่าตัวแทน"}
    Public MenuStaff() As String = New String() {"Staff", "管理人員設定", "管理人员设定", "การตั้งค่าผู้ดูแล"}
    Public MenuRole() As String = New String() {"Role", "管理組別", "管理组别", "Role"}
    ''' <summary>
    ''' The Chinese 管理組別設定 adds 設定 to MenuRole's Chinese.
    ''' </summary>
    Public MenuStaffAuthority() As String = New String() {"Staff Authority", "管理組別設定", "管理组别设定", "Staff Authority"}
    Public MenuMessageToClient() As String = New String() {"MessageToClient", "訊息設定", "信息设定", "ข้อความ"}
    ''' <summary>
    ''' All four texts are identical to SpecialEventLog's except the Thai.
    ''' </summary>
    Public MenuSpecialEventLog() As String = New String() {"Special Event Log", "特別事件記錄", "特别事件记录", "Special Event Log"}
    Public MenuProductGroup() As String = New String() {"Product Group", "貨幣分組", "货币分组", "Product Group"}
    ''' <summary>
    ''' The English and Chinese match News, and the Thai repeats the English.
    ''' </summary>
    Public MenuNews() As String = New String() {"News", "新聞", "新闻", "News"}
    ''' <summary>
    ''' MenuTransactionMain and MenuTransaction share the English "Transaction". The Chinese tells
    ''' 出入金交易 from 即時交易單.
    ''' </summary>
    Public MenuTransactionMain() As String = New String() {"Transaction", "出入金交易", "出入金交易", "Transaction"}
    ''' <summary>
    ''' The Chinese 出入金 is identical to NetDeposit's. The Thai starts with a space.
    ''' </summary>
    Public MenuDeposit() As String = New String() {"Deposit", "出入金", "出入金", " เงินฝาก"}
    ''' <summary>
    ''' The Chinese adds Adjustment's 修正 to MenuDeposit's 出入金.
    ''' </summary>
    Public MenuAdjustment() As String = New String() {"Adjustment", "出入金修正", "出入金修正", "เงินฝากถอน+ยอดปรับปรุง"}
    Public MenuTransaction() As String = New String() {"Transaction", "即時交易單", "即时交易单", "ตัดตั๋วสัญญาขนาดนั้น"}
    ''' <summary>
    ''' The English and Chinese are identical to Query's. ASAAgentMenuQuery gives different Chinese
    ''' for the same English.
    ''' </summary>
    Public MenuQuery() As String = New String() {"Query", "查詢", "查询", "แบบสอบถาม"}
    Public MenuCurrentAccountStatus() As String = New String() {"Current Account Status", "即時戶口情況", "即时户口情况", "สถานะบัญชีปัจจุบัน"}
    Public MenuAccountSummaryHistory() As String = New String() {"Account Summary History", "戶口明細總結", "户口明细总结", "Account Summary History"}
    ''' <summary>
    ''' The Now and Pass pairs differ in Chinese by 即時 against 過往.
    ''' </summary>
    Public MenuViewNowAccountStatement() As String = New String() {"View Now Account Statement", "即時日結單", "即时结算单", "รายการเดินบัญชีในขณะนี้"}
    Public MenuViewPassAccountStatement() As String = New String() {"View Pass Account Statement", "過往日結單", "过往结算单", "รายการเดินบัญชีย้อนหลัง"}
    ''' <summary>
    ''' The Chinese names accounts with 保証金不足, matching NotEnoughMargin's wording.
    ''' </summary>
    Public MenuViewNowMarginCall() As String = New String() {"View Now Margin Call", "即時保証金不足戶口", "即时保证金不中足户口", "เงินประกันไม่เพียงพอ"}
    Public MenuViewPassMarginCall() As String = New String() {"View Pass Margin Call", "過往保証金不足戶口", "过往保证金不足户口", "View Pass Margin Call"}
    ''' <summary>
    ''' The Chinese adds 客戶 and 明細 to LimitOrder's 限價單.
    ''' </summary>
    Public MenuViewLimitOrder() As String = New String() {"View Limit Order", "客戶限價單明細", "客户限价单明细", "View Limit Order"}
    Public MenuViewDeposit() As String = New String() {"View Depsosit", "客戶出入金情況", "客户出入金情况", "สถานะการถอนเงินของลูกค้า"}
    Public MenuViewAdjustment() As String = New String() {"View Adjustment", "客戶出入修正金情況", "客戶出入修正金情況", "ลูกค้าถอนเงิน+สถานะการถอนเงิน"}
    Public MenuViewProductPandL() As String = New String() {"View Product PandL", "個別貨幣賺蝕", "个别货币赚蚀", "กำไรขาดทุนของแต่ล่ะสินค้า"}
    Public MenuViewTransactionTimes() As String = New String() {"View Transaction Times", "客戶成交單套", "客户成交单套", "View Transaction Times"}
    Public MenuViewInterestTotal() As String = New String() {"View Interest Total", "客戶利息總結", "客户利息总结", "ดอกเบี้ยรวมของลูกค้า"}
    ''' <summary>
    ''' The Chinese 即時總結 is identical to MenuMasterReport's Chinese.
    ''' </summary>
    Public MenuViewMasterReport() As String = New String() {"View Master Report", "即時總結", "即时总结", "รายงานฉบับจริง"}
    Public MenuViewMargin() As String = New String() {"View Margin", "即時戶口比例", "即时户口比例", "ดูหลักประกัน"}
    ''' <summary>
    ''' The Chinese 月結單 is identical to ASAAgentMenuMonthlyStatement's.
    ''' </summary>
    Public MenuMonthlyStatement() As String = New String() {"Monthly Statement", "月結單", "月结单", "รายการเดินบัญชีประจำเดือน"}
    Public MenuViewTransaction() As String = New String() {"View Transaction", "客戶成交", "客户成交", "ดูรายการตัดตั๋วสัญญา"}

    ''' <summary>
    ''' The ASAAgentMenu* entries keep the English of the matching Menu* entries and use different
    ''' Chinese wording for the same items.
    ''' </summary>
    Public ASAAgentMenuQuery() As String = New String() {"Query", "目錄", "目录", "สารบัญ"}
    ''' <summary>
    ''' ASAAgentMenuQuery's Chinese is 目錄, where MenuQuery says 查詢.
    ''' </summary>
    Public ASAAgentMenuCurrentAccountStatus() As String = New String() {"Current Account Status", "戶口現況", "户口现况", "สถานะบัญชีปัจจุบัน"}
    Public ASAAgentMenuAccountSummaryHistory() As String = New String() {"Account Summary History", "戶口總計", "户口统计", "สรุปยอดบัญชี"}
    Public ASAAgentMenuViewNowAccountStatement() As String = New String() {"View Now Account Statement", "實時結單", "实时结单", "ยอดรวมจริง"}
    Public ASAAgentMenuViewPassAccountStatement() As String = New String() {"View Pass Account Statement", "歷史結單", "历史结单", "ประวัติการแจ้งยอด"}
    Public ASAAgentMenuViewNowMarginCall() As String = New String() {"View Now Margin Call", "保証金不足", "保证金不足", "เงินประกันไม่เพียงพอ"}
    Public ASAAgentMenuViewPassMarginCall() As String = New String() {"View Pass Margin Call", "歷史保証金不足", "历史保证金不足", "ประวัติเงินประกันไม่เพียงพอ  "}
    Public ASAAgentMenuViewLimitOrder() As String = New String() {"View Limit Order", "限價記錄", "限价记录", "ดูตั๋วตั้งตัด"}
    Public ASAAgentMenuViewDeposit() As String = New String() {"View Depsosit", "進出金明細", "进出金明细", "รายการเงินเข้า"}
    Public ASAAgentMenuViewAdjustment() As String = New String() {"View Adjustment", "進出金更正明細", "进出金更正明细", "รายละเอียดการปรับปรุงยอดถอน"}
    Public ASAAgentMenuViewProductPandL() As String = New String() {"View Product PandL", "貨幣平倉記錄", "货币平仓记录", "View Product PandL"}
    Public ASAAgentMenuViewTransactionTimes() As String = New String() {"View Transaction Times", "單量總計", "单量统计", "จำนวนตั๋วรวม"}
    Public ASAAgentMenuViewInterestTotal() As String = New String() {"View Interest Total", "利息總計", "利息统计", "ดอกเบี้ยรวม"}
    Public ASAAgentMenuViewMasterReport() As String = New String() {"View Master Report", "總計報表", "统计报表", "ยอดรวม"}
    Public ASAAgentMenuViewMargin() As String = New String() {"View Margin", "戶口資金情況", "户口资金情况", "ดูหลักประกัน"}
    ''' <summary>
    ''' All four texts are identical to MenuMonthlyStatement's.
    ''' </summary>
    Public ASAAgentMenuMonthlyStatement() As String = New String() {"Monthly Statement", "月結單", "月结单", "รายการเดินบัญชีประจำเดือน"}

    ''' <summary>
    ''' These captions give the Menu* items longer English names, such as Current Account Balance
    ''' Summary. The Chinese mostly matches the Menu* captions.
    ''' </summary>
    Public MenuCurrentAccountBalanceSummary() As String = New String() {"Current Account Balance Summary", "即時戶口情況", "即时户口情况", "บัญชีสรุปยอดคงเหลือปัจจุบัน"}
    ''' <summary>
    ''' The Chinese is identical to MenuAccountSummaryHistory's.
    ''' </summary>
    Public MenuHistoricalAccountBalanceSummary() As String = New String() {"Historical Account Balance Summary", "戶口明細總結", "户口明细总结", "สรุปยอดคงเหลือในบัญชี"}
    Public MenuCurrentAccountStatement() As String = New String() {"Current Account Statement", "即時日結單", "即时日结单", "ใบแจ้งยอดบัญชีปัจจุบัน"}
    Public MenuHistoricalAccountStatement() As String = New String() {"Historical Account Statement", "過往日結單", "过往日结单", "ใบแจ้งยอดบัญชีย้อนหลัง"}
    ''' <summary>
    ''' The Chinese is identical to MenuViewLimitOrder's, and the Thai repeats the English.
    ''' </summary>
    Public MenuLimitOrder() As String = New String() {"Limit Order", "客戶限價單明細", "客户限价单明细", "Limit Order"}
    Public MenuDepositGBAgent() As String = New String() {"Depsosit", "客戶出入金情況", "客户出入金情况", "สถานะถอนเงินของลูกค้า"}
    Public MenuAdjustmentGBAgent() As String = New String() {"Adjustment", "客戶出入修正金情況", "客戶出入修正金情況", "ลูกค้าถอนเงิน+สถานการปรับปรุงการถอนเงินล่าสุด"}
    ''' <summary>
    ''' The English adds "Lots". The Chinese starts like MenuViewTransactionTimes' 客戶成交單套.
    ''' </summary>
    Public MenuSettledTransactions() As String = New String() {"Settled Transaction Lots", "客戶成交單套", "客戶成交单套", "ตัดตั๋วสัญญา"}
    ''' <summary>
    ''' The Chinese is identical to MenuViewMasterReport's.
    ''' </summary>
    Public MenuMasterReport() As String = New String() {"Master Report", "即時總結", "即时总结", "รายงานโดยผู้ควบคุม"}

    ''' <summary>
    ''' The English says "Agreement", while the Chinese 免責聲明 names a disclaimer.
    ''' </summary>
    Public Agreement() As String = New String() {"Agreement", "免責聲明", "免责声明", "ข้อตกลง"}
    ''' <summary>
    ''' The Chinese 同意 is agree.
    ''' </summary>
    Public Agree() As String = New String() {"Agree", "同意", "同意", "ตกลง"}

    Public Notice() As String = New String() {"Notice", "通知", "通知", "ประกาศ"}
    Public Info() As String = New String() {"Info", "資訊", "资讯", "ข้อมูล"}
    ''' <summary>
    ''' The Thai starts with a space. The Chinese puts 每週 (weekly) in front.
    ''' </summary>
    Public DataPublishSchedulePerWeek() As String = New String() {"Data Publish Schedule Per Week", "每週數據公布時間", "每周数据公布时间", " ข้อมูลประกาศตารางต่อสัปดาห์"}
    ''' <summary>
    ''' The English is the member name without a space. The Chinese is 每週數據.
    ''' </summary>
    Public WeeklyData() As String = New String() {"WeeklyData", "每週數據", "每周数据", "ข้อมูลรายสัปดาห์"}
    ''' <summary>
    ''' This is a caption for a registration number, and the number itself is not part of this
    ''' table. The Thai text ends with a space.
    ''' </summary>
    Public GoldLicense() As String = New String() {"EXCHANGE SOCIETY NO", "香港金銀業貿易場編號", "香港金银业贸易场编号", "ใบอนุญาตประกอบการค้าซื้อขายทองคำเลขที่ ณ ฮ่องกง "}

    Public ComingSoon() As String = New String() {"Coming Soon", "即將啟用", "即将启用", "พบกันเร็วๆนี้"}
    Public WorldIndex() As String = New String() {"World Index", "國際指數", "国际指数", "ดัชนีโลก"}
    ''' <summary>
    ''' The English and Chinese add "Reference" and 參考, which the member name leaves out.
    ''' </summary>
    Public FXQuote() As String = New String() {"FX Reference Quote", "外匯參考報價", "外汇参考报价", "อ้างอิงถึง FX"}
    Public Enter() As String = New String() {"Enter", "進入", "进入", "เข้าสู่ระบบ"}

    ''' <summary>
    ''' The cancellation rule, weekends or holidays after market close, is stated in all four
    ''' languages.
    ''' </summary>
    Public AllUnexecutedLimitOrdersWillBeCanceledAutomaticallyAfterMarketClosedDuringWeekendsOrHolidays() As String = New String() {"All unexecuted limit orders will be canceled automatically after market closed during weekends or holidays.", "所有未成交限價單，將於週末或假期停市後自動取消。", "所有未成交限价单，将于周末或假期停市后自动取消。", "ตั๋วที่ยังไม่จับคู่ทั้งหมด จะถูกยกเลิกโดยอัตโนมัติหลังจากที่ตลาดปิดในช่วงวันหยุดสุดสัปดาห์ "}
    ''' <summary>
    ''' The English and Traditional Chinese end in "!".
    ''' </summary>
    Public ExportSuccess() As String = New String() {"Export Success!", "匯出成功!", "汇出成功", "การาส่งเป็นผลสำเร็จ"}
    ''' <summary>
    ''' This is separate from NoRecordIsExist, with its own English and Chinese.
    ''' </summary>
    Public NoRecordExist() As String = New String() {"No Record Exist!", "沒有資料存在!", "没有资料存在!", "ไม่มีข้อมูลอยู่"}
    ''' <summary>
    ''' The Chinese texts add a bracketed recommendation that the English and Thai do not have.
    ''' </summary>
    Public ThisProgramIsAlreadyExistInSystemAreYouWantToCloseOtherProcess() As String = New String() {"This program is already exist in system. Are you want to close other process", "此程序已存在於系統中，你是否要關閉其他處理程序?(為確保系統穩定性，建議為是。)", "此程序已存在于系统中，你是否要关闭其他处理程序?(为确保系统稳定性，建议为是。)", "โปรแกรมนี้เป็นอยู่แล้วในระบบ คุณต้องการปิดกระบวนการอื่น ๆ"}
    ''' <summary>
    ''' The Chinese gives the reason as too many reconnect attempts. The English says only that the
    ''' reconnect failed.
    ''' </summary>
    Public ReconnectFailPleaseReopenTheSystem() As String = New String() {"Reconnect Fail Please Reopen The System!", "重新連線次數過多請關閉再開!", "重新连线次数过多请关闭再开!", "เชื่อมต่อใหม่ไม่สำเร็จ กรุณาเปิดระบบใหม่!"}

    ''' <summary>
    ''' myL is a Long that starts at 0. It is not a per-language array like the other members.
    ''' </summary>
    Public myL As Long = 0

    ''' <summary>
    ''' Exq, M, Q, S and HH are plain String values, not per-language arrays. The same punctuation
    ''' serves every language.
    ''' </summary>
    Public Exq As String = "!"
    ''' <summary>
    ''' Like Exq, Q and S, this is one ASCII character that serves every language.
    ''' </summary>
    Public M As String = ":"
    Public Q As String = "?"
    ''' <summary>
    ''' S holds a single space.
    ''' </summary>
    Public S As String = " "

    ''' <summary>
    ''' HH is two hyphens, a two-character string unlike the one-character values above.
    ''' </summary>
    Public HH As String = "--"
#Region "Added For International Leanguage Support"

    ''' <summary>
    ''' {0} is the field name. For example, String.Format with "Lots" in slot 0 gives "Please input
    ''' true or false for the field Lots". The Thai also carries {0}.
    ''' </summary>
    Public ISBooleanShouldTrueOrFalse() As String = New String() {"Please input true or false for the field {0}", "{0}欄位請輸入是或否！", "{0}栏位请输入是或否！", "กรุณาใส่จริงหรือเท็จสำหรับเขตข้อมูล {0}"}
    ''' <summary>
    ''' The field name goes at {0} in all four slots, at the end in English and Thai and at the
    ''' start in Chinese.
    ''' </summary>
    Public ISDateTimeShouldDateFormat() As String = New String() {"Please input a valid date time for the field {0}", "{0}欄位請輸入日期時間！", "{0}栏位请输入日期时间！", "กรุณาใส่วันเวลาที่ถูกต้องสำหรับเขตข้อมูล {0}"}
    ''' <summary>
    ''' {0} appears twice in each text here, and String.Format puts the same table name in both
    ''' places. The English text starts with a space.
    ''' </summary>
    Public ISDeleteOtherTableReferThisRecord() As String = New String() {" The record in table {0} has relationship to the record you want to delete.  Please delete record in table {0} first to delete this record!",
                                                                         "{0}表已對這資料錄建立關聯，請刪除{0}表中與之關聯之資料錄後，才能刪除！", "{0}表已对这资料录建立关联，请删除{0}表中与之关联之资料录后，才能删除！",
                                                                         "บันทึกในตาราง {0}มีความสัมพันธ์กับระเบียนที่คุณต้องการลบ กรุณาลบระเบียนในตาราง {0} ก่อนที่จะลบบันทึกนี้"}
    ''' <summary>
    ''' The Thai has no {0}, so String.Format leaves the field name out of the Thai text.
    ''' </summary>
    Public ISDeletePrimaryKeyNotExist() As String = New String() {"The {0} field(s) does not exist to delete the record.", "{0}欄位之輸入並沒有存在，不能刪除。", "{0}栏位之输入并没有存在，不能删除。",
                                                                  "ไม่มีข้อมูลในช่องดังกล่าว และไม่สามารถลบได้"}
    ''' <summary>
    ''' The English and Thai both start with a space. The Thai has no {0}, so the field name is left
    ''' out there.
    ''' </summary>
    Public ISGetFromDatabasetoInputStringPrimaryKeyNotExist() As String = New String() {" The {0} field(s) input does not exist to read the record.", "{0}欄位之輸入並沒有存在，不能讀取。", "{0}栏位之输入并没有存在，不能读取。", " ไม่อยู่ในบันทึก"}
    ''' <summary>
    ''' The whole message is the format argument in the first three slots. The Thai slot is fixed
    ''' text without {0}, so the argument is not shown in Thai.
    ''' </summary>
    Public ISQuabeTecUserError() As String = New String() {"{0}", "{0}", "{0}", "เกิดข้อผิดพลาด"}
    ''' <summary>
    ''' The Thai has no {0}. A literal brace added to any slot would need doubling, or String.Format
    ''' throws a FormatException.
    ''' </summary>
    Public ISInsertPrimaryAlreadyExist() As String = New String() {"The {0} field(s) already exist.  You cannot insert this record.", "{0}欄位之輸入已存在，不能新增。", "{0}栏位之输入已存在，不能新增。", "ไม่สามารถเพิ่มได้ เนื่องจากมีข้อมูลอยู่แล้ว"}
    ''' <summary>
    ''' With "Product", the English gives "Please define(input) the field Product!". The Thai has no
    ''' {0}.
    ''' </summary>
    Public ISNullIsNotAllow() As String = New String() {"Please define(input) the field {0}!", "{0}欄位不能空值！", "{0}栏位不能空值！", "กรุณากรอกให้ครบถ้วน"}
    ''' <summary>
    ''' The Thai has no {0}, so only the English and Chinese name the field.
    ''' </summary>
    Public ISNumberShouldInteger() As String = New String() {"Please input an integer for the field {0}!", "{0}欄位請輸入整數！", "{0}栏位请输入整数！", "กรุณากรอกจำนวนเต็ม"}
    ''' <summary>
    ''' The Thai has no {0}. The Chinese ends in a full-width ！.
    ''' </summary>
    Public ISNumberShouldNumberFormat() As String = New String() {"Please input number for the field {0}!", "{0}欄位請輸入數字！", "{0}栏位请输入数字！", "กรุณากรอกตัวเลข"}
    ''' <summary>
    ''' The Thai starts with a space and has no {0}.
    ''' </summary>
    Public ISNumberShouldPositive() As String = New String() {"Please input positive number for the field {0}!", "{0}欄位請輸入正數！", "{0}栏位请输入正数！", " กรุณากรอกจำนวนเต็ม"}
    ''' <summary>
    ''' The Thai has no {0}. The Chinese puts the field name first, as in Lots欄位請必須輸入！.
    ''' </summary>
    Public ISStringNeedToInput() As String = New String() {"Please input the field {0}!", "{0}欄位請必須輸入！", "{0}栏位请必须输入！", "กรุณากรอกข้อมูลให้ครบถ้วน"}
    ''' <summary>
    ''' The Thai has no {0}. The Chinese and English mirror ISInsertPrimaryAlreadyExist with update
    ''' in place of insert.
    ''' </summary>
    Public ISUpdateIncludePrimaryKeyPrimaryKeyAlreadyExist() As String = New String() {"The {0} field(s) already exist.  You cannot update this record.",
                                                                                      "{0}欄位之輸入已存在，不能修改。", "{0}栏位之输入已存在，不能修改。", "ไม่สามารถแก้ไขข้อมูลได้ เนื่องจากข้อมูลดังกล่าวมีในรายการแล้ว"}
    ''' <summary>
    ''' The Thai ends with a space and has no {0}.
    ''' </summary>
    Public ISUpdatePrimaryKeyNotExist() As String = New String() {"The {0} field(s) does not exist.  You cannot update this record.", "{0}欄位之輸入不存在，不能修改。", "{0}栏位之输入不存在，不能修改。", "ไม่สามารถแก้ไขข้อมูลได้ เนื่องจากข้อมูลไม่อยู่ในรายการ "}
    ''' <summary>
    ''' Every slot carries {0}, the table name, so all four languages show it.
    ''' </summary>
    Public ISVerifyTableForeignKeyNotExist() As String = New String() {"The record you want to insert need to have relationship with the table {0} but it does not exist.  Therefore, you cannot insert this record!",
                                                                       "因當前新增之記錄與表{0}需要存在關聯，但這個表中找不到這個資料，故不能新增", "因当前新增之记录与表{0}需要存在关联，但这个表中找不到这个资料，故不能新增", "การบันทึกที่คุณต้องการจะแทรกต้องมีความสัมพันธ์กับตาราง {0} แต่มันไม่ได้อยู่ ดังนั้นคุณจึงไม่สามารถแทรกบันทึกนี้"}
    ''' <summary>
    ''' The Chinese has a space after {0}, as in Lots 欄位字串輸入錯誤！. The Thai has no {0}.
    ''' </summary>
    Public ISEnumInputStringNotExist() As String = New String() {"The field {0} has wrong input string!", "{0} 欄位字串輸入錯誤！", "{0} 栏位字串输入错误！", "ป้อนข้อมูลในช่องผิด"}
    ''' <summary>
    ''' The Thai slot repeats the English, {0} included, so formatting fills it like the English.
    ''' </summary>
    Public ISUnknown() As String = New String() {"{0} Non-user Error.", "{0}非用戶錯誤！", "{0}非用户错误！", "{0} Non-user Error."}
    ''' <summary>
    ''' This works like ISQuabeTecUserError: three slots are just {0}, and Thai is fixed text.
    ''' </summary>
    Public ISNoDescription() As String = New String() {"{0}", "{0}", "{0}", "เกิดข้อผิดพลาด"}

#End Region
    ''' <summary>
    ''' This is shown for demo accounts and states that deals use virtual money only.
    ''' </summary>
    Public DemoPlatformDealingOnlyWithVirtualMoney() As String = New String() {"Demo platform dealing only with virtual money", "模擬戶口所有交易不涉及任何金錢", "模拟户口所有交易不涉及任何金钱", "บัญชีเดโม่ เสมือนกับการซื้อขายเงินจริง"}


End Class

' Describes the table that pairs a buy transaction with the sell transaction that settles it,
' along with lots, day and night commission, P&L, end price and a buy-or-sell-later flag. The
' constructor builds the fields and creates two Transaction_ foreign tables, one joined on each
' transaction number. It then gives a side-specific alias to every table reachable beneath each
' side. Only after that does it run naming and activation, the same closing sequence the other
' tables here use.
Imports FXClientUDLL.QuabeTec

Public Class SettledPosition
    Inherits ISTable
    ''' <summary>
    ''' Both transaction numbers are long integers, and each is the single key field that joins to
    ''' its own Transaction_ copy below.
    ''' </summary>
    Public BuyTransactionNumber As ISNumber
    Public SellTransactionNumber As ISNumber
    Public Lots As ISNumber
    Public DayCommission As ISNumber
    Public NightCommission As ISNumber
    Public PandL As ISNumber
    Public LotsEndPrice As ISNumber
    Public BuyOrSellLater As ISBoolean

    ''' <summary>
    ''' Two instances of the same table type are held, one per side. They differ only in the key
    ''' they join on and in the aliases given to their nested tables.
    ''' </summary>
    Public ForeignSellTransaction As Transaction_
    Public ForeignBuyTransaction As Transaction_

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.new(SF.LW.SettledTransaction(SF.LW.L), a)
        BuyTransactionNumber = New ISNumber(SF.LW.BuyTransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
        SellTransactionNumber = New ISNumber(SF.LW.SellTransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
        Lots = New ISNumber(SF.LW.Lots(SF.LW.L), Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        DayCommission = New ISNumber(SF.LW.DayCommission(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        NightCommission = New ISNumber(SF.LW.NightCommission(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        PandL = New ISNumber(SF.LW.PandL(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        LotsEndPrice = New ISNumber(SF.LW.LotsEndPrice(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        BuyOrSellLater = New ISBoolean(SF.LW.BuyorSellLater(SF.LW.L), Me, "", False, False)

        ' These are created with no ISystem, unlike this table, which receives whatever system the
        ' caller passes.
        Me.ForeignSellTransaction = New Transaction_(Nothing)
        Me.ForeignBuyTransaction = New Transaction_(Nothing)

        ' The sell side joins on SellTransactionNumber and the buy side on BuyTransactionNumber.
        ' Swapping the key arrays would attach each settlement to the opposite party.
        CTC(Me).AddForeignTable(Me.ForeignSellTransaction, New ISField() {SellTransactionNumber}, False, False)
        CTC(Me).AddForeignTable(Me.ForeignBuyTransaction, New ISField() {BuyTransactionNumber}, False, False)

        ' Both sides reach the same nested tables (client user, group, interest group, agent, stop
        ' limits, product, product group), so each path gets its own alias. The pattern is side,
        ' then Loss or Profit for a stop limit, then the kind. For example, the buy side's
        ' stop-loss limit's client's group becomes BuyLossGroup.
        CTC(ForeignSellTransaction).SetAlias("SellParty")
        CTC(ForeignBuyTransaction).SetAlias("BuyParty")
        CTC(ForeignSellTransaction.ForeignClientUser).SetAlias("SellClient")
        CTC(ForeignBuyTransaction.ForeignClientUser).SetAlias("BuyClient")
        CTC(ForeignBuyTransaction.ForeignStopLossLimit).SetAlias("BuyStopLossLimit")
        CTC(ForeignBuyTransaction.ForeignStopProfitLimit).SetAlias("BuyStopProfitLimit")
        CTC(ForeignSellTransaction.ForeignStopLossLimit).SetAlias("SellStopLossLimit")
        CTC(ForeignSellTransaction.ForeignStopProfitLimit).SetAlias("SellStopProfitLimit")
        CTC(ForeignBuyTransaction.ForeignStopLossLimit.ForeignClientUser).SetAlias("BuyLossClient")
        CTC(ForeignBuyTransaction.ForeignStopProfitLimit.ForeignClientUser).SetAlias("BuyProfitClient")
        CTC(ForeignSellTransaction.ForeignStopLossLimit.ForeignClientUser).SetAlias("SellLossClient")
        CTC(ForeignSellTransaction.ForeignStopProfitLimit.ForeignClientUser).SetAlias("SellProfitClient")
        CTC(ForeignSellTransaction.ForeignClientUser.ForeignGroup).SetAlias("SellGroup")
        CTC(ForeignBuyTransaction.ForeignClientUser.ForeignGroup).SetAlias("BuyGroup")
        CTC(ForeignBuyTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignGroup).SetAlias("BuyLossGroup")
        CTC(ForeignBuyTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignGroup).SetAlias("BuyProfitGroup")
        CTC(ForeignSellTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignGroup).SetAlias("SellLossGroup")
        CTC(ForeignSellTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignGroup).SetAlias("SellProfitGroup")
        CTC(ForeignSellTransaction.ForeignClientUser.ForeignInterestGroup).SetAlias("SellInterest")
        CTC(ForeignBuyTransaction.ForeignClientUser.ForeignInterestGroup).SetAlias("BuyInterest")
        CTC(ForeignBuyTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("BuyLossInterest")
        CTC(ForeignBuyTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("BuyProfitInterest")
        CTC(ForeignSellTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("SellLossInterest")
        CTC(ForeignSellTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("SellProfitInterest")
        CTC(ForeignSellTransaction.ForeignClientUser.ForeignAgent).SetAlias("SellAgent")
        CTC(ForeignBuyTransaction.ForeignClientUser.ForeignAgent).SetAlias("BuyAgent")
        CTC(ForeignBuyTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignAgent).SetAlias("BuyLossAgent")
        CTC(ForeignBuyTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignAgent).SetAlias("BuyProfitAgent")
        CTC(ForeignSellTransaction.ForeignStopLossLimit.ForeignClientUser.ForeignAgent).SetAlias("SellLossAgent")
        CTC(ForeignSellTransaction.ForeignStopProfitLimit.ForeignClientUser.ForeignAgent).SetAlias("SellProfitAgent")
        CTC(ForeignSellTransaction.ForeignProduct).SetAlias("SellProduct")
        CTC(ForeignBuyTransaction.ForeignProduct).SetAlias("BuyProduct")
        CTC(ForeignSellTransaction.ForeignProduct.ForeignProductGroup).SetAlias("SellProductGroup")
        CTC(ForeignBuyTransaction.ForeignProduct.ForeignProductGroup).SetAlias("BuyProductGroup")

        ' Naming and activation run after every alias has been assigned.
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class

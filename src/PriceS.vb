' Defines a system that owns the product, group, setting, special-case and price tables. Each
' table is built with Me so it attaches to this system. The Deliver flag goes straight to the base
' constructor before any table exists.
Imports FXClientUDLL.QuabeTec

Public Class PriceS
    Inherits ISystem
    Public ProductGroup As ProductGroup
    Public Product As Product
    Public Group As Group_
    Public GroupSetting As GroupSetting
    Public SystemSetting As SystemSetting
    Public PriceRecord As PriceRecord
    Public PriceTickRecord As PriceTickRecord
    Public SpecialCaseGroup As SpecialCaseGroup
    Public SpecialCaseGroupSetting As SpecialCaseGroupSetting

    ''' <summary>
    ''' The tables are created one after another in this order. PriceRecord and PriceTickRecord come
    ''' after the group and special-case tables, and SystemSetting comes last.
    ''' </summary>
    Sub New(ByVal Deliver As Boolean)
        MyBase.New(Deliver)
        ProductGroup = New ProductGroup(Me)
        Product = New Product(Me)
        Group = New Group_(Me)
        GroupSetting = New GroupSetting(Me)
        SpecialCaseGroup = New SpecialCaseGroup(Me)
        SpecialCaseGroupSetting = New SpecialCaseGroupSetting(Me)
        PriceRecord = New PriceRecord(Me)
        PriceTickRecord = New PriceTickRecord(Me)
        SystemSetting = New SystemSetting(Me)
    End Sub


End Class

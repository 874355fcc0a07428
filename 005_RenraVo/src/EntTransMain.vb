''' <summary>
''' Defines a custom attribute type whose body is a flat set of auto-implemented properties for a
''' voucher-style record: codes, dates, amounts, tax and expense slots, notes and status flags. Each
''' property except the last is tagged with a ComponentModel.Description string that acts as a
''' second key, often different from the property name. The properties share no logic and impose no
''' call order, and each starts at its type's default except Col1. Because the class derives from
''' Attribute and AttributeUsage names AttributeTargets.All, it can decorate any target.
''' AllowMultiple and Inherited are not set, so the framework defaults apply: one instance per
''' target, inherited by derived members. When the attribute is applied, String, Int32, Int64 and
''' Double properties can be set as named arguments. DateTime properties cannot, since DateTime is
''' not a valid attribute argument type, so those can only be set on an instance built in code.
''' </summary>
<AttributeUsage(AttributeTargets.All)>
Public Class EntTransMain
    Inherits Attribute
    ''' <summary>
    ''' VouCode carries the description "Col99", while the next property is named Co99 and carries
    ''' "Co99". Lookups by description must keep the two one-letter-apart keys apart.
    ''' </summary>
    <ComponentModel.Description("Col99")> Public Property VouCode() As String
    <ComponentModel.Description("Co99")> Public Property Co99() As Int64
    <ComponentModel.Description("Col98")> Public Property VouDate() As DateTime
    <ComponentModel.Description("Col97")> Public Property VouNo() As String
    <ComponentModel.Description("Col96")> Public Property VouAccCode() As String
    <ComponentModel.Description("Col95")> Public Property PartyAccCode() As String
    <ComponentModel.Description("Col94")> Public Property VouAmount() As Double
    <ComponentModel.Description("Col93")> Public Property ProdAmount() As Double
    ''' <summary>
    ''' The description keys do not follow line order: DocNo holds "Col91" and the following DocDate
    ''' holds "Col92". A mapping that reads descriptions by position rather than by text would pair
    ''' them wrongly.
    ''' </summary>
    <ComponentModel.Description("Col91")> Public Property DocNo() As String
    <ComponentModel.Description("Col92")> Public Property DocDate() As DateTime
    <ComponentModel.Description("Col90")> Public Property Col90() As String
    ''' <summary>
    ''' The description does not track the property name, so renaming a property does not change its
    ''' description key, and vice versa.
    ''' </summary>
    <ComponentModel.Description("Col50")> Public Property Remark() As String
    <ComponentModel.Description("Col88")> Public Property TotalEntry() As Int32
    ''' <summary>
    ''' Col86 is a DateTime that defaults to DateTime.MinValue when unset, not Nothing. Code that
    ''' checks for a missing date has to compare against that value.
    ''' </summary>
    <ComponentModel.Description("Col86")> Public Property Col86() As DateTime
    <ComponentModel.Description("Col85")> Public Property Col85() As String
    <ComponentModel.Description("Col84")> Public Property CashPartyName() As String
    <ComponentModel.Description("Col83")> Public Property CashPartyCode() As String
    <ComponentModel.Description("Col82")> Public Property VouType2Let() As String
    <ComponentModel.Description("Col81")> Public Property IsAuditedEntry() As String
    <ComponentModel.Description("Col45")> Public Property ShortVouType() As String
    <ComponentModel.Description("Col46")> Public Property LongVouType() As String
    <ComponentModel.Description("Col25")> Public Property RsInWords() As String
    ''' <summary>
    ''' Col1 is the only property with an initializer, so every new instance reports 1 here while
    ''' all other numeric properties start at 0.
    ''' </summary>
    <ComponentModel.Description("Col1")> Public Property Col1() As Int32 = 1
    <ComponentModel.Description("Col55")> Public Property InvTypeCode() As String
    <ComponentModel.Description("TaxX0")> Public Property TaxX0() As String
    <ComponentModel.Description("TaxA0")> Public Property TaxA0() As Double
    <ComponentModel.Description("TaxP0")> Public Property TaxP0() As Double
    <ComponentModel.Description("SurX0")> Public Property SurX0() As String
    <ComponentModel.Description("SurA0")> Public Property SurA0() As Double
    <ComponentModel.Description("SurP0")> Public Property SurP0() As Double
    <ComponentModel.Description("ColRAmt")> Public Property RoundAmt() As Double
    <ComponentModel.Description("ColDAmt")> Public Property DiscAmt() As Double
    ''' <summary>
    ''' Col25S pairs with Col25 on RsInWords above as a separate String. Setting one does not fill
    ''' the other.
    ''' </summary>
    <ComponentModel.Description("Col25S")> Public Property RsInWords255() As String
    <ComponentModel.Description("ColFNo")> Public Property FormNo() As String
    <ComponentModel.Description("Col1F")> Public Property Col1F() As Int32
    ''' <summary>
    ''' The name and the description diverge here: DelPartyCode is tagged "ColJob", and further down
    ''' Form402No is tagged "ColTCBank". Go by the description string when matching keys.
    ''' </summary>
    <ComponentModel.Description("ColJob")> Public Property DelPartyCode() As String
    <ComponentModel.Description("ColSMCode")> Public Property SalManCode() As String
    <ComponentModel.Description("ColTCDate")> Public Property ColTCDate() As DateTime
    <ComponentModel.Description("ColTCNo")> Public Property ColTCNo() As String
    <ComponentModel.Description("ColTCBank")> Public Property Form402No() As String
    <ComponentModel.Description("ColTCRemark")> Public Property ColTCRemark() As String
    <ComponentModel.Description("ColTCNatPay")> Public Property ColTCNatPay() As String
    <ComponentModel.Description("ColTCPS")> Public Property ColTCPS() As String
    ''' <summary>
    ''' The "Col94XX" key extends "Col94" from VouAmount. Both are independent Doubles with no link
    ''' kept between them.
    ''' </summary>
    <ComponentModel.Description("Col94XX")> Public Property VouAmtXX() As Double
    <ComponentModel.Description("ColSMComPer")> Public Property ColSMComPer() As Double
    <ComponentModel.Description("ColSMComAmt")> Public Property ColSMComAmt() As Double
    <ComponentModel.Description("ColClBal")> Public Property ColClBal() As Double
    <ComponentModel.Description("ColBillType")> Public Property BillType() As Int32
    <ComponentModel.Description("ColVATClass")> Public Property VATClassCode() As String
    ''' <summary>
    ''' The VTO properties come in blocks of four sharing a numeric suffix (1, 4, 8, 125): X and Z
    ''' are Strings, A and P are Doubles. A new slot must add all four members to keep the pattern
    ''' that the neighbouring blocks follow.
    ''' </summary>
    <ComponentModel.Description("VTOX1")> Public Property VTOX1() As String
    <ComponentModel.Description("VTOA1")> Public Property VTOA1() As Double
    <ComponentModel.Description("VTOP1")> Public Property VTOP1() As Double
    <ComponentModel.Description("VTOZ1")> Public Property VTOZ1() As String
    <ComponentModel.Description("VTOX4")> Public Property VTOX4() As String
    <ComponentModel.Description("VTOA4")> Public Property VTOA4() As Double
    <ComponentModel.Description("VTOP4")> Public Property VTOP4() As Double
    <ComponentModel.Description("VTOZ4")> Public Property VTOZ4() As String
    <ComponentModel.Description("VTOX8")> Public Property VTOX8() As String
    <ComponentModel.Description("VTOA8")> Public Property VTOA8() As Double
    <ComponentModel.Description("VTOP8")> Public Property VTOP8() As Double
    <ComponentModel.Description("VTOZ8")> Public Property VTOZ8() As String
    <ComponentModel.Description("VTOX125")> Public Property VTOX125() As String
    <ComponentModel.Description("VTOA125")> Public Property VTOA125() As Double
    <ComponentModel.Description("VTOP125")> Public Property VTOP125() As Double
    <ComponentModel.Description("VTOZ125")> Public Property VTOZ125() As String
    ''' <summary>
    ''' The VTI blocks repeat the VTO layout with the same suffixes 1, 4, 8 and 125, each again an
    ''' X/A/P/Z group of String, Double, Double, String.
    ''' </summary>
    <ComponentModel.Description("VTIX1")> Public Property VTIX1() As String
    <ComponentModel.Description("VTIA1")> Public Property VTIA1() As Double
    <ComponentModel.Description("VTIP1")> Public Property VTIP1() As Double
    <ComponentModel.Description("VTIZ1")> Public Property VTIZ1() As String
    <ComponentModel.Description("VTIX4")> Public Property VTIX4() As String
    <ComponentModel.Description("VTIA4")> Public Property VTIA4() As Double
    <ComponentModel.Description("VTIP4")> Public Property VTIP4() As Double
    <ComponentModel.Description("VTIZ4")> Public Property VTIZ4() As String
    <ComponentModel.Description("VTIX8")> Public Property VTIX8() As String
    <ComponentModel.Description("VTIA8")> Public Property VTIA8() As Double
    <ComponentModel.Description("VTIP8")> Public Property VTIP8() As Double
    <ComponentModel.Description("VTIZ8")> Public Property VTIZ8() As String
    <ComponentModel.Description("VTIX125")> Public Property VTIX125() As String
    <ComponentModel.Description("VTIA125")> Public Property VTIA125() As Double
    <ComponentModel.Description("VTIP125")> Public Property VTIP125() As Double
    <ComponentModel.Description("VTIZ125")> Public Property VTIZ125() As String
    <ComponentModel.Description("ColExSrNo")> Public Property ColExSrNo() As String
    <ComponentModel.Description("ColCrDay")> Public Property CreditDay() As Int32
    <ComponentModel.Description("ColQtyTot")> Public Property QtyTotal() As Double
    <ComponentModel.Description("ColHSNCode")> Public Property ColHSNCode() As String
    <ComponentModel.Description("ColUserCode")> Public Property UserCode() As String
    <ComponentModel.Description("ColBranchCode")> Public Property BranchCode() As String
    ''' <summary>
    ''' The UXX date and time fields are Strings rather than DateTime. Unlike VouDate or DocDate,
    ''' they can be set as named arguments when the attribute is applied, and their format is
    ''' whatever text the caller stores.
    ''' </summary>
    <ComponentModel.Description("UXXChNo")> Public Property UXXChNo() As String
    <ComponentModel.Description("UXXChDate")> Public Property UXXChDate() As String
    <ComponentModel.Description("UXXOrdNo")> Public Property UXXOrdNo() As String
    <ComponentModel.Description("UXXOrdDate")> Public Property UXXOrdDate() As String
    <ComponentModel.Description("UXXLrNo")> Public Property UXXLrNo() As String
    <ComponentModel.Description("UXXLrDate")> Public Property UXXLrDate() As String
    <ComponentModel.Description("UXXTrans")> Public Property UXXTrans() As String
    <ComponentModel.Description("UXXVehNo")> Public Property UXXVehNo() As String
    <ComponentModel.Description("UXXPayTerm")> Public Property UXXPayTerm() As String
    <ComponentModel.Description("UXXDelivery")> Public Property UXXDelivery() As String
    <ComponentModel.Description("UXXTotCart")> Public Property UXXTotCart() As String
    <ComponentModel.Description("UXXPrDate")> Public Property UXXPrDate() As String
    <ComponentModel.Description("UXXPrTime")> Public Property UXXPrTime() As String
    <ComponentModel.Description("UXXRemDate")> Public Property UXXRemDate() As String
    <ComponentModel.Description("UXXRemTime")> Public Property UXXRemTime() As String
    <ComponentModel.Description("ColSMSCode")> Public Property ColSMSCode() As String
    ''' <summary>
    ''' The Exp slots 1 through 6 follow the same four-member X/A/P/Z grouping as the VTO and VTI
    ''' blocks.
    ''' </summary>
    <ComponentModel.Description("ExpX1")> Public Property ExpX1() As String
    <ComponentModel.Description("ExpA1")> Public Property ExpA1() As Double
    <ComponentModel.Description("ExpP1")> Public Property ExpP1() As Double
    <ComponentModel.Description("ExpZ1")> Public Property ExpZ1() As String
    <ComponentModel.Description("ExpX2")> Public Property ExpX2() As String
    <ComponentModel.Description("ExpA2")> Public Property ExpA2() As Double
    <ComponentModel.Description("ExpP2")> Public Property ExpP2() As Double
    <ComponentModel.Description("ExpZ2")> Public Property ExpZ2() As String
    <ComponentModel.Description("ExpX3")> Public Property ExpX3() As String
    <ComponentModel.Description("ExpA3")> Public Property ExpA3() As Double
    <ComponentModel.Description("ExpP3")> Public Property ExpP3() As Double
    <ComponentModel.Description("ExpZ3")> Public Property ExpZ3() As String
    <ComponentModel.Description("ExpX4")> Public Property ExpX4() As String
    <ComponentModel.Description("ExpA4")> Public Property ExpA4() As Double
    <ComponentModel.Description("ExpP4")> Public Property ExpP4() As Double
    <ComponentModel.Description("ExpZ4")> Public Property ExpZ4() As String
    <ComponentModel.Description("ExpX5")> Public Property ExpX5() As String
    <ComponentModel.Description("ExpA5")> Public Property ExpA5() As Double
    <ComponentModel.Description("ExpP5")> Public Property ExpP5() As Double
    <ComponentModel.Description("ExpZ5")> Public Property ExpZ5() As String
    <ComponentModel.Description("ExpX6")> Public Property ExpX6() As String
    <ComponentModel.Description("ExpA6")> Public Property ExpA6() As Double
    <ComponentModel.Description("ExpP6")> Public Property ExpP6() As Double
    <ComponentModel.Description("ExpZ6")> Public Property ExpZ6() As String
    <ComponentModel.Description("ColProdCode")> Public Property ProdCode() As String
    ''' <summary>
    ''' The five UXXNote strings are separate properties rather than a collection, so the number of
    ''' notes is fixed at five by the type.
    ''' </summary>
    <ComponentModel.Description("UXXNote1")> Public Property UXXNote1() As String
    <ComponentModel.Description("UXXNote2")> Public Property UXXNote2() As String
    <ComponentModel.Description("UXXNote3")> Public Property UXXNote3() As String
    <ComponentModel.Description("UXXNote4")> Public Property UXXNote4() As String
    <ComponentModel.Description("UXXNote5")> Public Property UXXNote5() As String
    <ComponentModel.Description("ColQtyTotDual")> Public Property ColQtyTotDual() As Double
    <ComponentModel.Description("ColSMName")> Public Property ColSMName() As String
    <ComponentModel.Description("ColCardDetail")> Public Property ColCardDetail() As String
    <ComponentModel.Description("ColRootCardCode")> Public Property ColRootCardCode() As String
    <ComponentModel.Description("ColExtraField")> Public Property ColExtraField() As String
    <ComponentModel.Description("ColUVal")> Public Property ColUVal() As String
    <ComponentModel.Description("ColFNo1")> Public Property ColFNo1() As String
    ''' <summary>
    ''' This run of ExpA Doubles is not in numeric order: 1405 follows 1504, and 1400 and 1500 come
    ''' after both runs. Searches by key should not assume sorted declaration order.
    ''' </summary>
    <ComponentModel.Description("ExpA1401")> Public Property ExpA1401() As Double
    <ComponentModel.Description("ExpA1402")> Public Property ExpA1402() As Double
    <ComponentModel.Description("ExpA1403")> Public Property ExpA1403() As Double
    <ComponentModel.Description("ExpA1404")> Public Property ExpA1404() As Double
    <ComponentModel.Description("ExpA1501")> Public Property ExpA1501() As Double
    <ComponentModel.Description("ExpA1502")> Public Property ExpA1502() As Double
    <ComponentModel.Description("ExpA1503")> Public Property ExpA1503() As Double
    <ComponentModel.Description("ExpA1504")> Public Property ExpA1504() As Double
    <ComponentModel.Description("ExpA1405")> Public Property ExpA1405() As Double
    <ComponentModel.Description("ExpA1505")> Public Property ExpA1505() As Double
    <ComponentModel.Description("ExpA1400")> Public Property ExpA1400() As Double
    <ComponentModel.Description("ExpA1500")> Public Property ExpA1500() As Double
    <ComponentModel.Description("ExpA1600")> Public Property ExpA1600() As Double
    ''' <summary>
    ''' ColGSTType sits inside the ExpA run but is an Int32 with its own "ColGSTType" key.
    ''' </summary>
    <ComponentModel.Description("ColGSTType")> Public Property ColGSTType() As Int32
    <ComponentModel.Description("ExpA1700")> Public Property ExpA1700() As Double
    <ComponentModel.Description("ExpA1800")> Public Property ExpA1800() As Double
    ''' <summary>
    ''' ExpX1400 and ExpP1400, with the matching 1500 and 1600 pairs below, complete the ExpA1400,
    ''' ExpA1500 and ExpA1600 amounts declared above. None of these groups has a Z member, unlike
    ''' the numbered Exp slots.
    ''' </summary>
    <ComponentModel.Description("ExpX1400")> Public Property ExpX1400() As String
    <ComponentModel.Description("ExpP1400")> Public Property ExpP1400() As Double
    <ComponentModel.Description("ExpX1500")> Public Property ExpX1500() As String
    <ComponentModel.Description("ExpP1500")> Public Property ExpP1500() As Double
    <ComponentModel.Description("ExpX1600")> Public Property ExpX1600() As String
    <ComponentModel.Description("ExpP1600")> Public Property ExpP1600() As Double
    <ComponentModel.Description("ColEComGSTIN")> Public Property ColEComGSTIN() As String
    <ComponentModel.Description("ColRevCharge")> Public Property ColRevCharge() As String
    ''' <summary>
    ''' ColIsITC is an Int32 rather than a Boolean, so any nonzero value is left for the caller to
    ''' interpret.
    ''' </summary>
    <ComponentModel.Description("ColIsITC")> Public Property ColIsITC() As Int32
    ''' <summary>
    ''' ColGSTStatus is the only property here without a Description attribute. Code that reads
    ''' descriptions finds no key for it and must fall back to the property name or skip it.
    ''' </summary>
    Public Property ColGSTStatus() As Int32
End Class

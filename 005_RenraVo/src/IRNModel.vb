''' <summary>
''' Plain data holders made only of auto-implemented properties, with no logic or validation. The
''' types connect by nesting: ItemDetail holds one BchDtl and a list of AttribDtl, and RefDtl holds
''' one DocPerdDtl plus lists of PrecDocDtl and ContrDtl. No code here computes or checks the amount
''' fields, so any agreement between item values and the totals in ValDtl must be kept by whatever
''' fills them.
''' </summary>
Public Class ItemDetail
    Public Property SlNo As String
    Public Property PrdDesc As String
    Public Property IsServc As String
    Public Property HsnCd As String
    Public Property Barcde As String
    Public Property Qty As Double
    Public Property FreeQty As Double
    Public Property Unit As String
    Public Property UnitPrice As Double
    Public Property TotAmt As Double
    Public Property Discount As Double
    Public Property PreTaxVal As Double

    ''' <summary>
    ''' Assessable Amount
    ''' </summary>
    Public Property AssAmt As Double
    Public Property GstRt As Double
    Public Property IgstAmt As Double
    Public Property CgstAmt As Double
    Public Property SgstAmt As Double
    Public Property CesRt As Double
    Public Property CesAmt As Double
    Public Property CesNonAdvlAmt As Double
    Public Property StateCesRt As Double
    Public Property StateCesAmt As Double
    Public Property StateCesNonAdvlAmt As Double
    Public Property OthChrg As Double
    Public Property TotItemVal As Double
    Public Property OrdLineRef As String
    Public Property OrgCntry As String
    Public Property PrdSlNo As String
    ''' <summary>
    ''' These have no initializer, so they stay Nothing until assigned and readers must check for
    ''' Nothing before use.
    ''' </summary>
    Public Property BchDtls As BchDtl
    Public Property AttribDtls As List(Of AttribDtl)
End Class
Public Class BchDtl
    Public Property Nm As String
    ''' <summary>
    ''' Dates are stored as free text, and no format is parsed or enforced here.
    ''' </summary>
    Public Property ExpDt As String
    Public Property WrDt As String
End Class
Public Class AttribDtl
    Public Property Nm As String
    Public Property Val As String
End Class
Public Class ValDtl
    Public Property AssVal As Double
    Public Property CgstVal As Double
    Public Property SgstVal As Double
    Public Property IgstVal As Double
    Public Property CesVal As Double
    Public Property StCesVal As Double
    Public Property Discount As Double
    Public Property OthChrg As Double
    Public Property RndOffAmt As Double
    Public Property TotInvVal As Double
    Public Property TotInvValFc As Double
End Class
Public Class PayDtl
    Public Property Nm As String
    Public Property AccDet As String
    Public Property Mode As String
    Public Property FinInsBr As String
    Public Property PayTerm As String
    Public Property PayInstr As String
    Public Property CrTrn As String
    Public Property DirDr As String
    Public Property CrDay As String
    ''' <summary>
    ''' Unlike the Double amounts in ValDtl, PaidAmt and PaymtDue are strings, so arithmetic needs
    ''' parsing first.
    ''' </summary>
    Public Property PaidAmt As String
    Public Property PaymtDue As String
End Class
Public Class RefDtl
    Public Property InvRm As String
    Public Property DocPerdDtls As DocPerdDtl
    ''' <summary>
    ''' Both lists are Nothing until assigned, so a missing list and an empty one are different
    ''' states.
    ''' </summary>
    Public Property PrecDocDtls As List(Of PrecDocDtl)
    Public Property ContrDtls As List(Of ContrDtl)
End Class
Public Class DocPerdDtl
    Public Property InvStDt As String
    Public Property InvEndDt As String
End Class
Public Class PrecDocDtl
    Public Property InvNo As String
    Public Property InvDt As String
    Public Property OthRefNo As String
End Class

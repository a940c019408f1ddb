Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Carries one bleeding's form values. The ids are strings that the BLL parses with Val, so
    ''' non-numeric text becomes 0, and empty codes are stored as NULL.
    ''' </summary>
    Public Class BloodBankBleedingInfoDto
        Public Property BleedingCode As String
        Public Property ScreeningCode As String
        Public Property DonorID As String
        Public Property BloodBagNo As String
        Public Property BleededDate As Date
        Public Property BleededBy As String
        Public Property User As String
        Public Property Rack As String
        Public Property BleedingType As String
        Public Property BagType As String
        Public Property DurationMin As Integer
        Public Property DurationSec As Integer
        Public Property SegmentNo As String
        Public Property Lotno As String
        Public Property CPDA As String
        Public Property VolumeCollected As Integer
        Public Property RejectReason As String
        Public Property RejectUser As String
    End Class

    ''' <summary>
    ''' Holds the consumption header. Its hospital, outlet and user are saved as given,
    ''' independently of the hoCode passed with the bleeding.
    ''' </summary>
    Public Class ReagentConsumptionDto
        Public Property ReAgConspOuCode As String
        Public Property ReAgConspUsCode As String
        Public Property ReAgConspHoCode As String
        Public Property ReAgConspMHHospDate As Date
        ''' <summary>
        ''' Starts as an empty list, so the save loop has nothing to iterate unless lines are added.
        ''' </summary>
        Public Property ReAgConspItem As New List(Of ReagentItemConsumptionDto)
        Public Property ReAgConspTotAmount As Double
    End Class

    ''' <summary>
    ''' Holds one consumed batch. The document number, document type and serial, together with the
    ''' header's outlet, pick the stock batch to lower.
    ''' </summary>
    Public Class ReagentItemConsumptionDto
        Public Property ReAgConspItCode As String
        Public Property ReAgConspDocNo As String
        Public Property ReAgConspDocType As String
        Public Property ReAgConspItcSlno As String
        Public Property ReAgConspBatch As String
        ''' <summary>
        ''' Holds DD/MM/YYYY text, or "" for no expiry, which is stored as NULL.
        ''' </summary>
        Public Property ReAgConspExpiry As String
        Public Property ReAgConspPurType As String
        Public Property ReAgConspPRate As Double
        Public Property ReAgConspStrip As Double
        Public Property ReAgConspPack As Double
        Public Property ReAgConspBreakable As String
        Public Property ReAgConspBrkQty As Double
        ''' <summary>
        ''' Qty counts whole units and Loose counts loose ones, and both are subtracted from the
        ''' batch.
        ''' </summary>
        Public Property ReAgConspQty As Integer
        Public Property ReAgConspLoose As Integer
        Public Property ReAgConspAmount As Double
    End Class

End Namespace

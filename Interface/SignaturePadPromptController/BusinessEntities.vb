Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.SignaturePadPromptController.Interface.BusinessEntities

    ''' <summary>
    ''' Marked Serializable so instances can pass through .NET serialization. The base class
    ''' cWICBusinessObject must also be serializable for that to succeed.
    ''' </summary>
    <Serializable()> _
    Public Class cSignaturePadPromptReadonly
        Inherits cWICBusinessObject

        Public Property DisplayText As String
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        ''' <summary>
        ''' EndDt and EndDtAsSaved are nullable, so a missing end date stays Nothing. EndDtDate is a
        ''' plain Date, so it reads as Date.MinValue when unset.
        ''' </summary>
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        Public Property OutputLanguageCd As String
        Public Property RecordedDt As Date
        Public Property RecordedDtAsSaved As Date
        Public Property RecordedDtDate As Date
        Public Property SignatureTypeCd As String
    End Class

    <Serializable()> _
    Public Class cSignaturePadPromptReadonlyDatasetEntity
        ''' <summary>
        ''' Each list is created with New as the object is constructed. A fresh entity therefore
        ''' exposes empty collections rather than Nothing, and callers can add to them without a
        ''' null check.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cSignaturePadPromptReadonlyDeletedList As New ClientList(Of cSignaturePadPromptReadonly)
        Public Property cSignaturePadPromptReadonlyList As New ClientList(Of cSignaturePadPromptReadonly)
    End Class

End Namespace

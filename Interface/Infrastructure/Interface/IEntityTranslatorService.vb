Namespace TALMEBEX.Infrastructure.Interface.Services
    ''' <summary>
    ''' Translates one entity between its client and service forms.
    ''' </summary>
    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

    ''' <summary>
    ''' Holds the registered translators and translates through them.
    ''' </summary>
    Public Interface IEntityTranslatorService
        Function Translate(Of TTarget)(ByVal source As Object) As TTarget
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator)
    End Interface
End Namespace

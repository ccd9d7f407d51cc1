Imports System.Reflection
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Library.EntityTranslators
    ''' <summary>
    ''' Base of the translators: maps one client entity type to one service entity type and back.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusinessEntity, TServiceEntity)
        Implements IEntityTranslator

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The target must be exactly one of the two types, while the source may be the other type
        ''' or any subclass of it. A subclass of TServiceEntity translates to TBusinessEntity, but
        ''' asking for that subclass as the target returns False.
        ''' </summary>
        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TBusinessEntity) AndAlso GetType(TServiceEntity).IsAssignableFrom(sourceType)) OrElse _
                   (targetType Is GetType(TServiceEntity) AndAlso GetType(TBusinessEntity).IsAssignableFrom(sourceType))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            ' The direction is chosen by the target alone, and any other target falls to
            ' BusinessToService. Its cast throws InvalidCastException unless the source is a
            ' TBusinessEntity, so callers check CanTranslate first, as EntityTranslatorService
            ' does.
            If targetType Is GetType(TBusinessEntity) Then
                Return Me.ServiceToBusiness(service, CType(source, TServiceEntity))
            End If
            Return Me.BusinessToService(service, CType(source, TBusinessEntity))
        End Function

        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusinessEntity) As TServiceEntity

        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TServiceEntity) As TBusinessEntity

        ''' <summary>
        ''' Builds the service entity of value: every property that the service entity has under the
        ''' same name is copied, a client list (cX) is translated into the service array (X), and
        ''' the key and, when one is given, the insert time are set.
        ''' </summary>
        Protected Function TranslationResultValid(ByVal id As Object, ByVal value As TBusinessEntity, ByVal insertDt As Object, ByVal service As IEntityTranslatorService) As TServiceEntity
            ' TServiceEntity needs a public parameterless constructor, or this throws.
            Dim result As TServiceEntity = Activator.CreateInstance(Of TServiceEntity)()
            For Each target As PropertyInfo In GetType(TServiceEntity).GetProperties()
                If Not target.CanWrite Then Continue For
                Dim source As PropertyInfo = GetType(TBusinessEntity).GetProperty(target.Name)
                ' Names are matched exactly first, then with a leading c, so the service property
                ' GrowthDataList reads the business property cGrowthDataList. GetProperty is
                ' case-sensitive here.
                If source Is Nothing Then source = GetType(TBusinessEntity).GetProperty("c" & target.Name)
                If source Is Nothing OrElse Not source.CanRead Then Continue For
                Dim item As Object = source.GetValue(value, Nothing)
                ' A client list is copied into an Object array and handed, through reflection, to
                ' service.Translate of the target array type, which translates each element
                ' through the registered translators. A failure there reaches the caller wrapped
                ' in TargetInvocationException.
                If target.PropertyType.IsArray AndAlso TypeOf item Is IEnumerable AndAlso Not TypeOf item Is Array Then
                    Dim items As New List(Of Object)
                    For Each element As Object In DirectCast(item, IEnumerable)
                        items.Add(element)
                    Next
                    item = GetType(IEntityTranslatorService).GetMethod("Translate").MakeGenericMethod(target.PropertyType).Invoke(service, New Object() {items.ToArray()})
                End If
                ' Values of any other runtime type are skipped silently and the property keeps its
                ' default. Nothing is always written.
                If item Is Nothing OrElse target.PropertyType.IsInstanceOfType(item) Then
                    target.SetValue(result, item, Nothing)
                End If
            Next
            ' ID is set after the copy, so id wins over any copied ID. The service entity must
            ' have an ID property, or this throws NullReferenceException. A Nothing insertDt
            ' leaves whatever InsertDt was copied.
            GetType(TServiceEntity).GetProperty("ID").SetValue(result, id, Nothing)
            If insertDt IsNot Nothing Then
                GetType(TServiceEntity).GetProperty("InsertDt").SetValue(result, insertDt, Nothing)
            End If
            Return result
        End Function

    End Class
End Namespace

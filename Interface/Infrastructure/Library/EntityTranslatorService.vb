Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Library.Services
    ''' <summary>
    ''' Translates entities through the translators registered with it. Arrays are translated item
    ''' by item. Registration and removal may come from several threads at once.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        ''' <summary>
        ''' Every read and write of this list happens under a lock on the list itself.
        ''' </summary>
        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            SyncLock Me._translators
                Me._translators.Add(translator)
            End SyncLock
        End Sub

        Public Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RemoveEntityTranslator
            SyncLock Me._translators
                Me._translators.Remove(translator)
            End SyncLock
        End Sub

        Public Function Translate(Of TTarget)(ByVal source As Object) As TTarget Implements IEntityTranslatorService.Translate
            ' A Nothing source comes back as Nothing, which CType turns into the default value
            ' when TTarget is a value type.
            Return CType(Me.Translate(GetType(TTarget), source), TTarget)
        End Function

        Private Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
            ' A source that is already of the target type is returned as it is, not copied.
            If source Is Nothing OrElse targetType.IsInstanceOfType(source) Then
                Return source
            End If
            ' Arrays are rebuilt element by element, so three service entities become a new target
            ' array of three, each through its own recursive Translate. A ClientList is not an
            ' Array, so it goes on to the translator lookup instead.
            If targetType.IsArray AndAlso TypeOf source Is Array Then
                Dim items As Array = DirectCast(source, Array)
                Dim result As Array = Array.CreateInstance(targetType.GetElementType(), items.Length)
                For index As Integer = 0 To items.Length - 1
                    result.SetValue(Me.Translate(targetType.GetElementType(), items.GetValue(index)), index)
                Next
                Return result
            End If
            Dim translator As IEntityTranslator
            SyncLock Me._translators
                ' FindLast makes the most recently registered translator that accepts the pair
                ' win. CanTranslate runs inside the lock.
                translator = Me._translators.FindLast(Function(t) t.CanTranslate(targetType, source.GetType()))
            End SyncLock
            If translator Is Nothing Then
                Throw New InvalidOperationException(String.Format("No translator is registered from {0} to {1}.", source.GetType().FullName, targetType.FullName))
            End If
            ' The lock is released before translating, so registration is not held up while nested
            ' translations run.
            Return translator.Translate(Me, targetType, source)
        End Function

    End Class
End Namespace

Imports System.Xml
Imports System.Collections

Namespace Objects
    ''' <summary>Undo-Redo stack.  Supports infinite undos.</summary>
    ''' <remarks>Class works by serializing versions of an object,
    ''' storing them in an array, and deserializing them out when desired.</remarks>
    Public Class UndoRedo
        Implements IDisposable
        ''' <summary>
        ''' Each entry is an XmlElement from Serialization.Serialize, with the newest last. The list
        ''' is public, and an entry of any other type makes Undo's CType throw.
        ''' </summary>
        Public Stack As ArrayList
        Public Sub New()
            Stack = New ArrayList
        End Sub

        ''' <summary>Stores the latest version of an object to be retrievable later</summary>
        ''' <param name="Obj">Object to store in the undo stack</param>
        ''' <remarks>Serializes an object version and appends it to the stack.
        ''' Also note that if you change an object's format such that you would remove or rename fields or properties
        '''  that would break your old undo stack (that alone could be caused you various errors.</remarks>
        Public Sub Save(ByVal Obj As Object)
            ' Obj must be XmlSerializer-compatible (public type, parameterless constructor).
            ' Otherwise the constructor throws and nothing is pushed.
            Dim Xml As XmlElement = Serialization.Serialize(Obj)
            Stack.Add(Xml)
        End Sub

        ''' <summary>Retrieves the previous version of the object</summary>
        ''' <param name="TargetType">The Type of the Object you want to retreive.</param>
        ''' <returns>This function will always return the way back through the undo stack to the
        ''' originally saved version of the object.</returns>
        ''' <remarks>Any the Undo'ed object is returned by converting the XmlDoc copy back to Object format</remarks>
        Public Function Undo(ByVal TargetType As System.Type) As Object
            ' An empty stack falls through and returns Nothing. Undo only pops, so an undone
            ' version cannot be brought back.
            If Stack.Count > 0 Then
                Dim Xml As XmlElement = CType(Stack(Stack.Count - 1), XmlElement)
                ' Deserializing before RemoveAt means that if Deserialize throws, the entry stays
                ' on the stack.
                Dim Obj As Object = Serialization.Deserialize(Xml, TargetType)
                Stack.RemoveAt(Stack.Count - 1)
                Xml = Nothing
                Return Obj
            End If
        End Function

#Region " IDisposable Support "

        ''' <summary>
        ''' After Dispose, Stack is Nothing, and Save or Undo will throw NullReferenceException.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                If Not Stack Is Nothing Then
                    For Each DataObj As Object In Stack
                        DataObj = Nothing
                    Next
                    Stack.Clear()
                    Stack = Nothing
                End If
            Catch ex As Exception
                Trace.WriteLine("Could not clear Undo Stack: " & ex.ToString())
            End Try
        End Sub

#End Region

    End Class
End Namespace

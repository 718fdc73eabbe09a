Imports System.Collections

Namespace Polst.BusinessLogic

    ''' <summary>Names what differs between two versions of an object.</summary>
    Public Class ChangeTrackerProvider

        Public Enum ChangeType
            Updated
        End Enum

        ''' <summary>Only updates are tracked, so the change type needs no keeping.</summary>
        Public Sub New(changeType As ChangeType)
        End Sub

        ''' <summary>
        ''' One line per public property whose value differs, "Name: 'old' -> 'new'", with the
        ''' properties of contained objects named "Sender.City"; empty when nothing changed. An
        ''' empty value and Nothing count as the same, and lists compare by their items.
        ''' </summary>
        Public Function Compare(Of T)(before As T, after As T, propertiesToSkip As List(Of String)) As String
            Dim changes As New List(Of String)
            CompareProperties(GetType(T), before, after, String.Empty, propertiesToSkip, changes)
            Return String.Join(Environment.NewLine, changes)
        End Function

        Private Shared Sub CompareProperties(type As Type, before As Object, after As Object, prefix As String, skip As List(Of String), changes As List(Of String))
            For Each prop In type.GetProperties()
                If skip.Contains(prop.Name) OrElse prop.GetIndexParameters().Length > 0 Then Continue For
                Dim oldValue = If(before Is Nothing, Nothing, prop.GetValue(before))
                Dim newValue = If(after Is Nothing, Nothing, prop.GetValue(after))
                Dim valueType = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                If valueType.IsClass AndAlso valueType IsNot GetType(String) AndAlso Not GetType(IEnumerable).IsAssignableFrom(valueType) Then
                    CompareProperties(valueType, oldValue, newValue, prefix & prop.Name & ".", skip, changes)
                ElseIf Text(oldValue) <> Text(newValue) Then
                    changes.Add(String.Format("{0}{1}: '{2}' -> '{3}'", prefix, prop.Name, Text(oldValue), Text(newValue)))
                End If
            Next
        End Sub

        Private Shared Function Text(value As Object) As String
            If TypeOf value Is IEnumerable AndAlso Not TypeOf value Is String Then
                Return String.Join(",", DirectCast(value, IEnumerable).Cast(Of Object)())
            End If
            Return If(value Is Nothing, String.Empty, value.ToString())
        End Function

    End Class

End Namespace

''' <summary>
''' Describes a form by its caption, name and collection, compared case-insensitively after
''' trimming.
''' </summary>
Public Class FormDef
    Implements IEquatable(Of FormDef)

    Public Property Caption As String

    Public Property Name As String

    Public Property Collection As String


    Public Overloads Function Equals(other As FormDef) As Boolean Implements System.IEquatable(Of FormDef).Equals
        ' All three properties must be non-Nothing on both objects, because Trim is called on each
        ' one.
        Return (Me.Caption.Trim().ToLower() = other.Caption.Trim().ToLower()) And
               (Me.Name.Trim().ToLower() = other.Name.Trim().ToLower()) And
               (Me.Collection.Trim().ToLower() = other.Collection.Trim().ToLower())
    End Function

End Class

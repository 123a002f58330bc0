''' <summary>
''' Describes a field by its caption, name and collection, with equality that ignores case and
''' surrounding whitespace.
''' </summary>
Public Class FieldDef
    Implements IEquatable(Of FieldDef)

    Public Property Caption As String

    Public Property Name As String

    Public Property Collection As String

    Public Overloads Function Equals(other As FieldDef) As Boolean Implements System.IEquatable(Of FieldDef).Equals
        ' Non-short-circuit And evaluates all three comparisons, so a Nothing property on either
        ' side throws.
        Return (Me.Caption.Trim().ToLower() = other.Caption.Trim().ToLower()) And
               (Me.Name.Trim().ToLower() = other.Name.Trim().ToLower()) And
               (Me.Collection.Trim().ToLower() = other.Collection.Trim().ToLower())
    End Function

End Class

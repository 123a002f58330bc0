''' <summary>
''' Two record types that each hold a caption, name and collection, and compare equal when all three
''' strings match after trimming and ignoring case.
''' </summary>
Public Class FormDef
    Implements IEquatable(Of FormDef)
    Public Property Caption As String
    Public Property Name As String
    Public Property Collection As String

    Public Overloads Function Equals(other As FormDef) As Boolean Implements IEquatable(Of FormDef).Equals
        ' For example, " Orders " and "orders" match, because both sides are trimmed and
        ' lower-cased before comparing.
        Return Me.Caption.Trim.ToLower = other.Caption.Trim.ToLower And Me.Name.Trim.ToLower = other.Name.Trim.ToLower And Me.Collection.Trim.ToLower = other.Collection.Trim.ToLower
    End Function
End Class
Public Class FieldDef
    Implements IEquatable(Of FieldDef)
    Public Property Caption As String
    Public Property Name As String
    Public Property Collection As String

    Public Overloads Function Equals(other As FieldDef) As Boolean Implements IEquatable(Of FieldDef).Equals
        ' And evaluates all three comparisons, so a Nothing argument or a Nothing property on
        ' either side raises NullReferenceException.
        Return Me.Caption.Trim.ToLower = other.Caption.Trim.ToLower And Me.Name.Trim.ToLower = other.Name.Trim.ToLower And Me.Collection.Trim.ToLower = other.Collection.Trim.ToLower
    End Function
End Class

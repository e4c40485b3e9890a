''' <summary>
''' The program's settings, one value a key: Endorsement (text), Confirmation and Confirmation OK
''' (on/off). Nothing is saved to disk.
''' </summary>
Public Class Properties

    Dim m_values As New Dictionary(Of String, Object) From {
        {"Endorsement", ""}, {"Confirmation", False}, {"Confirmation OK", False}}

    Default Public Property Item(ByVal key As String) As Object
        Get
            Return m_values(key)
        End Get
        Set(ByVal value As Object)
            m_values(key) = value
        End Set
    End Property

End Class

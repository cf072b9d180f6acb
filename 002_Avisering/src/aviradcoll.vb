''' <summary>
''' Adds no members to ArrayList. avi.avirader is typed as this class, and its elements are not
''' type-checked.
''' </summary>
Public Class aviradColl
    Inherits ArrayList
End Class

''' <summary>
''' The table layout that the forms place their controls in.
''' </summary>
Public Class LayoutControl
    Inherits TableLayoutPanel

End Class

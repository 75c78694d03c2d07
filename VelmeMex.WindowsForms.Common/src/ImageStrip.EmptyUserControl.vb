' Declares ImageStrip, a Friend UserControl subclass that adds no members.
Imports System.Windows.Forms

Class ImageStrip
    Inherits UserControl
End Class

''' <summary>
''' Layout (a picture box and a panel) is set in the designer part; this part adds no behaviour.
''' </summary>
Public Class form111

End Class

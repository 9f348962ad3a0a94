''' <summary>
''' The name under which 002 creates this library's class (New DateFormatDll.Class1Class): it is
''' Class1 itself.
''' </summary>
Public Class Class1Class
    Inherits Class1
End Class

Partial Public Class Class1
    ''' <summary>
    ''' The party pick window that 002's closing-stock routine fills and reads (Text1, List1 to
    ''' List4); no window of that kind ships with this library, so it stays Nothing.
    ''' </summary>
    Public cusParty As Object
End Class

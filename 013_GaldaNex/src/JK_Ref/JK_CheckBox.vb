Imports Microsoft.VisualBasic.Compatibility

Namespace JK_Ref
''' <summary>
''' Handlers receive the check box's new checked state.
''' </summary>
Public Delegate Sub CheckBoxClickedHandler(ByVal state As Boolean)
End Namespace

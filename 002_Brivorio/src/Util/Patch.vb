' Two delegates share one name. The generic one takes its target ByRef and may replace it.
Namespace Util
Public Delegate Sub PatchAction()
Public Delegate Sub PatchAction(Of T)(ByRef obj As T)
End Namespace

''' <summary>Refreshes row index of DlgViewDoc's grid from another thread (BeginInvoke).</summary>
Public Delegate Sub majDgr1Handler(ByVal index As Integer)

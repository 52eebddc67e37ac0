''' <summary>
''' Signature for events that carry clsLANRERIAEventArgs.
''' </summary>
Public Delegate Sub LANRERIAEventHandler(ByVal sender As Object, ByVal e As clsLANRERIAEventArgs)

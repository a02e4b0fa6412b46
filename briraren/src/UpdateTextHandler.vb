' getRecs runs on its own thread and hands the button's new text to the form through this delegate.
Public Delegate Sub UpdateTextHandler(ByVal strMessage As String)

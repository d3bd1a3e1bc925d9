''' <summary>
''' The start-up question whether to open the help. Yes and No close the dialog with that result;
''' the caller reads chkHide to stop the prompt on later starts.
''' </summary>
Public Class frmHideablePrompt

End Class

''' <summary>
''' Delegate signature for tab-page-change handlers: the raising object plus TabPageChangeEventArgs.
''' </summary>
Public Delegate Sub SelectedTabPageChangeEventHandler(sender As Object, e As TabPageChangeEventArgs)

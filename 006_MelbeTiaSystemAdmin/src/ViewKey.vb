' Declares the delegate signature for handlers receiving a sender and ViewKeyEventArgs.
Imports MelbeTia.Data
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Selection

Public Delegate Sub ViewKeyEventHandler(ByVal sender As Object, ByVal e As ViewKeyEventArgs)

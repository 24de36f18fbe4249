' Declares the callback signature used to report a service status change.
Option Explicit On
Option Strict On

Public Delegate Sub ServiceStateChangedDelegate(Status As ServiceStatus)

Namespace RPMonitor
End Namespace

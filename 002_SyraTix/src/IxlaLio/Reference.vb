Namespace IxlaLio
End Namespace

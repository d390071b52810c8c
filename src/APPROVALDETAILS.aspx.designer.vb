Option Strict On
Option Explicit On

Partial Class APPROVALDETAILS
End Class

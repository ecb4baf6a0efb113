''' <summary>
''' Access outcomes with explicit values: denied, allowed, allowed with dual approval, or hidden.
''' </summary>
Public Enum SecurityAccessEnum
    Denied = 0
    Allowed = 1
    DualApproval = 2
    Hidden = 3
End Enum

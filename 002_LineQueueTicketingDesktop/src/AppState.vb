''' <summary>
''' Names five states, from idle through requesting, calling, serving and releasing a customer; Idle
''' is 0, so an unset AppState reads as Idle.
''' </summary>
Public Enum AppState
    Idle
    RequestingCustomer
    CallingCustomer
    ServingCustomer
    ReleasingCustomer
End Enum

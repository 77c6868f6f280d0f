' Extends IReport so every report can also expose the OrderBase that displays it.
Namespace ZALREREXFoundation.Order
Public Interface IOrder

    Inherits IReport
    ReadOnly Property UIOrder() As OrderBase

End Interface
End Namespace

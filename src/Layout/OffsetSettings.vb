' Holds X, Y and Z offsets as public fields, each starting at zero.
Imports System.Management

Namespace Layout
    Friend Class OffsetSettings
        Public XOffset As Double = 0
        Public YOffset As Double = 0
        Public ZOffset As Double = 0

    End Class

End Namespace

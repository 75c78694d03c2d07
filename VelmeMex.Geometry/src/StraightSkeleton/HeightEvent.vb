' A skeleton event exposing its height and a process step on Skeleton.
Namespace StraightSkeleton
Public Interface HeightEvent

    Function getHeight() As Double
    Function process(skel As Skeleton) As Boolean

End Interface

End Namespace

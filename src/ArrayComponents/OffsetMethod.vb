' Lists five offset handling choices, None through Flip, as named constants.
Namespace ArrayComponents

    Friend Enum OffsetMethod
        None
        Cull
        Wrap
        Clip
        Flip
    End Enum

End Namespace

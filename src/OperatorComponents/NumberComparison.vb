' Encodes the result of comparing A with B, where zero means not comparable.
Namespace OperatorComponents

    Public Enum NumberComparison
        NotComparable = 0
        AEqualToB = 1
        ALargerThanB = 2
        ASmallerThanB = 3
    End Enum

End Namespace

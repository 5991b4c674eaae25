' Values start at 1, so a zero BindingValueType matches no member.
Namespace Networking

    Public Enum BindingValueType
        [Default] = 1
        MaxValues = 2
    End Enum
End Namespace

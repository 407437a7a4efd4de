Namespace App.Grid
    Friend Enum ChannelKind
        [Default]
        Primary
        Secondary
        Tertiary
    End Enum
    ''' <summary>
    ''' Byte-sized; Default is 0 and Primary is 1.
    ''' </summary>
    Friend Enum ToggleState As Byte
        [Default]
        Primary
    End Enum

    Friend Enum StatusLevel
        [Default]
        Primary
        Secondary
    End Enum

    Friend Enum PriorityLevel
        [Default]
        Primary
        Secondary
        Tertiary
    End Enum

    Friend Enum ModeSelectionA
        [Default]
        Primary
        Secondary
        Tertiary
    End Enum

    Friend Enum ModeSelectionB
        [Default]
        Primary
        Secondary
        Tertiary
    End Enum

End Namespace

Namespace App.Grid
    ''' <summary>
    ''' Values are separate bits 1, 2, 4 and 8, so flags combine with Or; Read Or Write is 3.
    ''' </summary>
    Friend Enum PermissionFlags
        None
        Read
        Write
        Execute = 4
        Admin = 8
    End Enum

End Namespace

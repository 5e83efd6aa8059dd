''' <summary>
''' The access levels that the report prompts pass to UISecurity.AllowRoles, numbered as
''' csl_UserAccessLevels numbers them.
''' </summary>
Public Enum SecurityRoles As Byte
    Employee = 1
    Administrator = 9
End Enum

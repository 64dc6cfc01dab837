''' <summary>
''' The values for the component's attribute property - ToolbarMode
''' </summary>
Public Enum ToolbarMode
  ''' <summary>
  ''' Zero, so an unset ToolbarMode value defaults to None.
  ''' </summary>
  None = 0

  GA_Active = 1
  GA_Inactive = 2

  SA_Active = 3
  SA_Inactive = 4
End Enum

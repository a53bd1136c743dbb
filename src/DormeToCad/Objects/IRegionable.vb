' Assembly-internal contract for objects that can describe their area.
Namespace DormeToCad.Objects
Friend Interface IRegionable
    ''' <summary>
    ''' Returns that area as a GDI+ Region.
    ''' </summary>
    Function GetRegion() As System.Drawing.Region
End Interface
End Namespace

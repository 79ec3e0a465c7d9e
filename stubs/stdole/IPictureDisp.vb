' Stand-in for the OLE Automation types (stdole.dll): IPictureDisp, the picture a ribbon getImage
' callback hands to the host. Width and Height are in HIMETRIC units (0.01 mm), as in OLE.

Public Interface IPictureDisp
    ReadOnly Property Width As Integer
    ReadOnly Property Height As Integer
End Interface

''' <summary>
''' A screen of this part that the navigator opens (012's <see cref="Belmeren.dss.Forms2.IOperatable"/>) and whose
''' grid columns can be put back as they were first laid out. The part's windows name Reset as a member of IOperatable,
''' which 012's interface does not declare.
''' </summary>
Public Interface IOperatable
    Inherits Belmeren.dss.Forms2.IOperatable

    ''' <summary>
    ''' Puts the grid's columns back in their first layout.
    ''' </summary>
    Sub Reset()
End Interface

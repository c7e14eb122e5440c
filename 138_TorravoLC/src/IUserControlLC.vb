''' <summary>
''' Lets a user control expose which of its inner controls is active.
''' </summary>
Public Interface IUserControlLC
    ReadOnly Property ActiveControlUC() As System.Windows.Forms.Control    
End Interface

''' <summary>
''' Abstract base with no members, usable only through derived classes.
''' </summary>
Public MustInherit Class ParticipanteLicitacao


End Class

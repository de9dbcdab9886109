' Declares an empty public class with no fields, properties or methods.
Option Strict Off
Option Explicit On

Public Class MeetingSequences
End Class

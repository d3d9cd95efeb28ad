' Declares a two-member enumeration whose values are Long (0) and Short (1).
Option Strict On
Option Explicit On
Imports System
Imports System.Windows.Forms

Namespace DateTimePickerControl


Public Enum DateTimePickerFormat
    ''' <summary>
    ''' Square brackets are required because Long and Short are Visual Basic keywords.
    ''' </summary>
    [Long]
    [Short]
End Enum

End Namespace

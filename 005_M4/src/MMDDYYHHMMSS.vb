' Value type holding one timestamp split into Short parts down to milliseconds. Declaring the
' fields with Dim makes them public.
Imports M4.ServiceReference1
Imports M4.DataServer.Interface
Imports M4.WelvarixFX

Public Structure MMDDYYHHMMSS
    Dim year As Short
    Dim Month As Short
    Dim Day As Short
    Dim Hour As Short
    Dim Minute As Short
    Dim Second As Short
    Dim Millisecond As Short
End Structure

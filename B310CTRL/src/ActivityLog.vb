Option Strict On
Option Explicit On 

'Holds the logger object so that the code has a reference to one logger for *all* the server code

Module ActivityLog
    Public Logger As clsQUAVOVEXEventLogger

End Module 'Module

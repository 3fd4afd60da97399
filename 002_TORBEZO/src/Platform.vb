''' <summary>
''' Enumerates platform kinds; Unknown comes last, so it has the value 6.
''' </summary>
Public Enum Platform
    PocketPC
    WindowsCE
    Smartphone
    Win32NT
    Win32S
    Win32Windows
    Unknown
End Enum

''' <summary>
''' What a TextBoxDate takes: a date in the culture's short date pattern, or a time in its long
''' (with seconds) or short time pattern.
''' </summary>
Public Enum DateOrTimeFormat
    DateFormat
    TimeFormatLong
    TimeFormatShort
End Enum

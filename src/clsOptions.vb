' One user's options, kept in options<last 3 digits of the mobile number>.xml.
Public Class clsOptions
End Class

' Report forms that are not written yet (their menu items are hidden in Form1.resx); each class
' leaves this file when its form is written.
Public Class SollIstAuswertung : Inherits Form : End Class

Public Class frmEMail
    ' OK and Cancel close the dialog through their DialogResult (see the designer).
End Class

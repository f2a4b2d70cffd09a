Partial Class frmSimulator
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl9005 As System.Windows.Forms.Label
    Friend WithEvents lbl9004 As System.Windows.Forms.Label
    Friend WithEvents lbl9003 As System.Windows.Forms.Label
    Friend WithEvents lbl9002 As System.Windows.Forms.Label
    Friend WithEvents lbl9001 As System.Windows.Forms.Label
    Friend WithEvents comboSignalPattern As System.Windows.Forms.ComboBox
    Friend WithEvents lbl9024 As System.Windows.Forms.Label
    Friend WithEvents lbl9023 As System.Windows.Forms.Label
    Friend WithEvents lbl9022 As System.Windows.Forms.Label
    Friend WithEvents lbl9021 As System.Windows.Forms.Label
    Friend WithEvents lbl9020 As System.Windows.Forms.Label
    Friend WithEvents lbl9019 As System.Windows.Forms.Label
    Friend WithEvents lbl9024Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9023Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9022Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9021Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9020Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9019Pwr As System.Windows.Forms.Label
    Friend WithEvents txt9024GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9023GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9022GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9021GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9020GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9019GPS As System.Windows.Forms.TextBox
    Friend WithEvents lbl9018 As System.Windows.Forms.Label
    Friend WithEvents lbl9017 As System.Windows.Forms.Label
    Friend WithEvents lbl9016 As System.Windows.Forms.Label
    Friend WithEvents lbl9015 As System.Windows.Forms.Label
    Friend WithEvents lbl9014 As System.Windows.Forms.Label
    Friend WithEvents lbl9013 As System.Windows.Forms.Label
    Friend WithEvents lbl9012 As System.Windows.Forms.Label
    Friend WithEvents lbl9011 As System.Windows.Forms.Label
    Friend WithEvents lbl9010 As System.Windows.Forms.Label
    Friend WithEvents lbl9018Pwr As System.Windows.Forms.Label
End Class

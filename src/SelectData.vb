''' <summary>
''' Histogram choice: which quantities, and which distributions of each.
''' </summary>
Public Class SelectData
    ''' <summary>
    ''' Each property reads and writes its check box directly and keeps no copy, so the getter
    ''' returns the box's state at the moment of the call. A value set beforehand presets the box.
    ''' </summary>
    Public Property CurrentChecked As Boolean
        Get
            Return CurrentCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            CurrentCheckBox.Checked = value
        End Set
    End Property

    Public Property VoltageChecked As Boolean
        Get
            Return VoltageCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            VoltageCheckBox.Checked = value
        End Set
    End Property

    Public Property PowerChecked As Boolean
        Get
            Return PowerCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            PowerCheckBox.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' The distribution choices follow. Each maps to its own check box, as the quantity choices
    ''' above do, so the caller reads the quantities and the distributions as two separate groups.
    ''' </summary>
    Public Property PDFChecked As Boolean
        Get
            Return PDFCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            PDFCheckBox.Checked = value
        End Set
    End Property

    Public Property CDFChecked As Boolean
        Get
            Return CDFCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            CDFCheckBox.Checked = value
        End Set
    End Property

    Public Property CCDFChecked As Boolean
        Get
            Return CCDFCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            CCDFCheckBox.Checked = value
        End Set
    End Property
End Class

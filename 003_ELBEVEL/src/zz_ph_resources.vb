Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property ADFlo() As System.Drawing.Icon
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property ELBEVELStartPageBanner() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property Globals() As String
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property SavAs() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property arrow_plain_blue_N_E_S_W() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property blue_gradient() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property calc() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property delete_red() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgDefault() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgEFlo() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgEndpoint() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgEnthalpy() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgEntropy() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgFluid() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgFolder() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgHX() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgInternalEnergy() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgMass() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgMassFlowRate() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgPort() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgPressure() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgQuality() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgResistance() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgTemperature() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Friend ReadOnly Property imgThermalPort() As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
    End Module
End Namespace

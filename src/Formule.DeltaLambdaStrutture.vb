Partial Module Formule

    ''' <summary>Calcola Δλ</summary>
    Public Sub Calcola_Δλ()

        Δλ = 3548.193
        Δλ += 118.568 * Seno(87.5287 + 359993.7286 * τ)
        Δλ += 2.476 * Seno(85.0561 + 719987.4571 * τ)
        Δλ += 1.376 * Seno(27.8502 + 4452671.1152 * τ)
        Δλ += 0.119 * Seno(73.1375 + 450368.8564 * τ)
        Δλ += 0.114 * Seno(337.2264 + 329644.6718 * τ)
        Δλ += 0.086 * Seno(222.54 + 659289.3436 * τ)
        Δλ += 0.078 * Seno(162.8136 + 9224659.7915 * τ)
        Δλ += 0.054 * Seno(82.5823 + 1079981.1857 * τ)
        Δλ += 0.052 * Seno(171.5189 + 225184.4282 * τ)
        Δλ += 0.034 * Seno(30.3214 + 4092677.3866 * τ)
        Δλ += 0.033 * Seno(119.8105 + 337181.4711 * τ)
        Δλ += 0.023 * Seno(247.5418 + 299295.6151 * τ)
        Δλ += 0.023 * Seno(325.1526 + 315559.556 * τ)
        Δλ += 0.021 * Seno(155.1241 + 675553.2846 * τ)

        Δλ += 7.311 * τ * Seno(333.4515 + 359993.7286 * τ)
        Δλ += 0.305 * τ * Seno(330.9814 + 719987.4571 * τ)
        Δλ += 0.01 * τ * Seno(328.517 + 1079981.1857 * τ)

        Δλ += 0.309 * τ ^ 2 * Seno(241.4518 + 359993.7286 * τ)
        Δλ += 0.021 * τ ^ 2 * Seno(205.0482 + 719987.4571 * τ)
        Δλ += 0.004 * τ ^ 2 * Seno(297.861 + 4452671.1152 * τ)

        Δλ += 0.01 * τ ^ 3 * Seno(154.7066 + 359993.7286 * τ)

    End Sub

    ''' <summary>
    ''' Nothing here keeps Stringa in step with the numeric fields.
    ''' </summary>
    Public Structure Angolo
        ''' <summary>
        ''' Gradi is a Short, so it holds only whole values from -32768 to 32767, and no sign or
        ''' range rule ties it to Primi or Secondi.
        ''' </summary>
        Public Gradi As Short
        ''' <summary>
        ''' Primi is a Single, unlike Minuti in Momento, so it can carry a fractional part alongside
        ''' Secondi.
        ''' </summary>
        Public Primi As Single
        Public Secondi As Single
        ''' <summary>
        ''' In a new Angolo, Stringa is Nothing until assigned, since structure fields start at
        ''' their default values.
        ''' </summary>
        Public Stringa As String
    End Structure

    ''' <summary>
    ''' As with Angolo, Stringa is not updated when Ore, Minuti or Secondi change.
    ''' </summary>
    Public Structure Momento
        ''' <summary>
        ''' Ore and Minuti are Shorts, so only whole values fit; any fraction has to go in Secondi.
        ''' </summary>
        Public Ore As Short
        Public Minuti As Short
        ''' <summary>
        ''' As a Single, Secondi keeps about seven significant digits.
        ''' </summary>
        Public Secondi As Single
        ''' <summary>
        ''' Stringa starts as Nothing, and assigning a Momento copies all four fields.
        ''' </summary>
        Public Stringa As String
    End Structure

End Module

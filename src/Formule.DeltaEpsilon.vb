' Computes Δε as a sum of 31 periodic cosine terms. Each term's argument is an integer combination
' of the module-level angles D, M, M1, F and Ω, and its amplitude is a constant or a linear
' function of T1. Those five angles and T1 must be set before the call. The sub writes the shared
' Q as scratch and leaves the result in Δε.
Partial Module Formule

#Region "Calcola delta epsilon"
	Public Sub Calcola_Δε()
		' Q is shared module state, so it is cleared here; otherwise the sum from an earlier call
		' would be added in.
		Q = 0

		' This is the largest term. At T1 = 0 with a zero argument it contributes 92025 units.
		Q = Q + Coseno(0 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * (92025 + 8.9 * T1)

		Q = Q + Coseno(-2 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * (5736 - 3.1 * T1)

		Q = Q + Coseno(0 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * (977 - 0.5 * T1)

		Q = Q + Coseno(0 * D + 0 * M + 0 * M1 + 0 * F + 2 * Ω) * (-895 + 0.5 * T1)

		Q = Q + Coseno(0 * D + 1 * M + 0 * M1 + 0 * F + 0 * Ω) * (54 - 0.1 * T1)

		' Terms from here on have a fixed amplitude with no T1 part. Zero multipliers keep every
		' row in the same five-angle layout.
		Q = Q + Coseno(0 * D + 0 * M + 1 * M1 + 0 * F + 0 * Ω) * -7

		Q = Q + Coseno(-2 * D + 1 * M + 0 * M1 + 2 * F + 2 * Ω) * (224 - 0.6 * T1)

		Q = Q + Coseno(0 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * 200

		Q = Q + Coseno(0 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * (129 - 0.1 * T1)

		Q = Q + Coseno(-2 * D + -1 * M + 0 * M1 + 2 * F + 2 * Ω) * (-95 + 0.3 * T1)

		Q = Q + Coseno(-2 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * -70

		Q = Q + Coseno(0 * D + 0 * M + -1 * M1 + 2 * F + 2 * Ω) * -53

		Q = Q + Coseno(0 * D + 0 * M + 1 * M1 + 0 * F + 1 * Ω) * -33

		Q = Q + Coseno(2 * D + 0 * M + -1 * M1 + 2 * F + 2 * Ω) * 26

		Q = Q + Coseno(0 * D + 0 * M + -1 * M1 + 0 * F + 1 * Ω) * 32

		Q = Q + Coseno(0 * D + 0 * M + 1 * M1 + 2 * F + 1 * Ω) * 27

		Q = Q + Coseno(0 * D + 0 * M + -2 * M1 + 2 * F + 1 * Ω) * -24

		Q = Q + Coseno(2 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * 16

		Q = Q + Coseno(0 * D + 0 * M + 2 * M1 + 2 * F + 2 * Ω) * 13

		Q = Q + Coseno(-2 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * -12

		Q = Q + Coseno(0 * D + 0 * M + -1 * M1 + 2 * F + 1 * Ω) * -10

		Q = Q + Coseno(2 * D + 0 * M + -1 * M1 + 0 * F + 1 * Ω) * -8

		Q = Q + Coseno(-2 * D + 2 * M + 0 * M1 + 2 * F + 2 * Ω) * 7

		Q = Q + Coseno(0 * D + 1 * M + 0 * M1 + 0 * F + 1 * Ω) * 9

		Q = Q + Coseno(-2 * D + 0 * M + 1 * M1 + 0 * F + 1 * Ω) * 7

		Q = Q + Coseno(0 * D + -1 * M + 0 * M1 + 0 * F + 1 * Ω) * 6

		Q = Q + Coseno(2 * D + 0 * M + -1 * M1 + 2 * F + 1 * Ω) * 5

		Q = Q + Coseno(2 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * 3

		Q = Q + Coseno(0 * D + 1 * M + 0 * M1 + 2 * F + 2 * Ω) * -3

		Q = Q + Coseno(0 * D + -1 * M + 0 * M1 + 2 * F + 2 * Ω) * 3

		Q = Q + Coseno(2 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * 3

		Q = Q + Coseno(-2 * D + 0 * M + 2 * M1 + 2 * F + 2 * Ω) * -3

		Q = Q + Coseno(-2 * D + 0 * M + 1 * M1 + 2 * F + 1 * Ω) * -3

		Q = Q + Coseno(2 * D + 0 * M + -2 * M1 + 0 * F + 1 * Ω) * 3

		Q = Q + Coseno(2 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * 3

		Q = Q + Coseno(-2 * D + -1 * M + 0 * M1 + 2 * F + 1 * Ω) * 3

		Q = Q + Coseno(-2 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * 3

		' After this last term, Q is divided by 36000000 (3600 × 10000). For example, 92025 alone
		' gives about 0.002556.
		Q = Q + Coseno(0 * D + 0 * M + 2 * M1 + 2 * F + 1 * Ω) * 3

		Δε = Q / 36000000

	End Sub
#End Region
End Module

Imports System.Drawing

Namespace JalneRel
''' <summary>
''' X holds TWS and Y holds TWA, so ptMin, ptMax, step_size and the values cPol is evaluated at are
''' in those units.
''' </summary>
Public Class clContourDetection
    'Rappresenta un punto del piano cartesiano usando le coordinate polari TWS e TWA

    'nelle funzioni rbf: f(x,y)  = level => restituisce un punto del contorno come PointF, dove:
    ' PontF.X = TWS
    ' PointF.Y = TWA
    ' ATTENTO: nonostante si crei un PointF per rappresentare il contorno, l'ascissa e l'ordinata NON SONO LO STESSO TIPO di valore


    Public Function GetContourCurveRBF(ByVal level As Double, ByVal ptMin As PointF, ByVal ptMax As PointF, ByVal step_size As Double, ByVal ptStart As PointF, ByVal bAutoDetectFirstPoint As Boolean, ByVal tolerance As Double, ByVal NumPointsOnResultContour As Integer, ByVal cPol As clPolar, ByRef ErrMsg As String) As PointF()
        'Ricerca del contorno con il "metodo del gatto (Cat Method)", basandosi sulle derivate parziali della funzione che genera il contorno.
        'Partendo dal primo punto del contorno, l'algoritmo calcola il nuovo punto muovendosi di un passo fissato in direzione perpendicolare al gradiente, e riporta il punto sul contorno.
        'Nelle funzioni rbf il contorno è il risultato della f(x,y)=level
        'tolerance = tolleranza da rispettare per stabilire se il punto calcolato appartiene davvero al contorno


        '-------------------------------------------------------------------------
        'DICHIARAZIONE E INIZIALIZZAZIONE DELLE VARIABILI DI LAVORO INTERNE:
        'Direzione_Camminare: Direzione di "camminata" con cui il gatto si muove lungo il contorno.
        Dim Direzione_Camminare As Integer
        Dim DeltaXY As PointF
        Dim PuntoIniziale As PointF
        Dim PuntoCorrente As PointF
        Dim TempPuntoCorrente As PointF
        'I punti sono 2 variabili perchè proiettate nel dominio 2D
        Dim NumPuntiCorrenti As Integer
        Dim CamminandoVersoDestra As Boolean

        Dim ContorniTemp() As PointF = Nothing

        Try
            '------------------------------------------------------------------------------------------------
            'PUNTO INIZIALE:
            'Il punto iniziale è dato per buono (ci si assicura che abbia x,y sul contorno),
            'oppure bisogna calcolare il punto che soddisfa il contorno.
            CamminandoVersoDestra = False
            If bAutoDetectFirstPoint Then
                PuntoIniziale = SnapToContour(level, ptStart, tolerance, cPol)
            Else
                PuntoIniziale = ptStart
            End If

            If IsNothing(ContorniTemp) Then
                ReDim ContorniTemp(0)
            Else
                ReDim Preserve ContorniTemp(ContorniTemp.Length)
            End If
            ContorniTemp(UBound(ContorniTemp)) = New PointF(PuntoIniziale.X, PuntoIniziale.Y)


            '---------------------------------------------------------------------------------------------------
            'ALGORITMO VERO E PROPRIO:
            NumPuntiCorrenti = 1
            PuntoCorrente.X = PuntoIniziale.X
            PuntoCorrente.Y = PuntoIniziale.Y

            ' The walk ends only on a vanishing gradient, on leaving the box, or on coming back
            ' near the start.
            Do
                TempPuntoCorrente.X = PuntoCorrente.X
                TempPuntoCorrente.Y = PuntoCorrente.Y

                DeltaXY = GetDirection(PuntoCorrente, cPol)
                If Math.Abs(DeltaXY.X) + Math.Abs(DeltaXY.Y) < 0.001 Then
                    'gradiente nullo: impossibile procedere
                    Exit Do 'ESCIAMO
                End If


                ' The direction is chosen only on the first step. Once CamminandoVersoDestra is
                ' True, the same sense is kept for the whole walk.
                If Not CamminandoVersoDestra Then
                    Direzione_Camminare = 1
                End If

                'Calcolo nuovo punto:
                PuntoCorrente.X = TempPuntoCorrente.X + Direzione_Camminare * DeltaXY.Y * step_size
                PuntoCorrente.Y = TempPuntoCorrente.Y - Direzione_Camminare * DeltaXY.X * step_size


                PuntoCorrente = SnapToContour(level, PuntoCorrente, tolerance, cPol)


                '-----------------------------------------------------------------------------------------------
                'LOGICA DI DETERMINAZIONE DEL SENSO DI MOTO NEL CONTORNO:
                'Si entra in questo blocco solo al primo passo: se il punto è fuori dal dominio si inverte il senso di marcia del gatto.

                If Not CamminandoVersoDestra Then

                    ' If the first step leaves the box, the other sense is tried from the same
                    ' point. The retried point is not checked here and may still end the walk
                    ' below.
                    If PuntoCorrente.X < ptMin.X Or PuntoCorrente.X > ptMax.X Or PuntoCorrente.Y < ptMin.Y Or PuntoCorrente.Y > ptMax.Y Then

                        Direzione_Camminare = -1

                        'Calcolo nuovo punto:
                        PuntoCorrente.X = TempPuntoCorrente.X + Direzione_Camminare * DeltaXY.Y * step_size
                        PuntoCorrente.Y = TempPuntoCorrente.Y - Direzione_Camminare * DeltaXY.X * step_size

                        PuntoCorrente = SnapToContour(level, PuntoCorrente, tolerance, cPol)

                    End If

                    CamminandoVersoDestra = True

                End If

                '-----------------------------------------------------------------------------------------------


                'Riporto i dati nell'array che li contiene
                If Microsoft.VisualBasic.IsNothing(ContorniTemp) Then
                    ReDim ContorniTemp(0)
                Else
                    ReDim Preserve ContorniTemp(ContorniTemp.Length)
                End If
                ContorniTemp(UBound(ContorniTemp)) = New PointF(PuntoCorrente.X, PuntoCorrente.Y)


                NumPuntiCorrenti = NumPuntiCorrenti + 1
                If PuntoCorrente.X < ptMin.X Or PuntoCorrente.X > ptMax.X Or PuntoCorrente.Y < ptMin.Y Or PuntoCorrente.Y > ptMax.Y Then
                    'Il gatto è uscito dal grafico - ESCO
                    Exit Do
                End If

                'Controllo per verificare se sono tornato al punto iniziale, cioè se ho percorso tutto il contorno
                If NumPuntiCorrenti >= 4 Then
                    If Math.Sqrt((PuntoIniziale.X - PuntoCorrente.X) * (PuntoIniziale.X - PuntoCorrente.X) + (PuntoIniziale.Y - PuntoCorrente.Y) * (PuntoIniziale.Y - PuntoCorrente.Y)) <= step_size * 1.1 Then
                        If Microsoft.VisualBasic.IsNothing(ContorniTemp) Then
                            ReDim ContorniTemp(0)
                        Else
                            ReDim Preserve ContorniTemp(ContorniTemp.Length)
                        End If
                        ContorniTemp(UBound(ContorniTemp)) = New PointF(PuntoIniziale.X, PuntoIniziale.Y)
                        Exit Do
                    End If
                End If

            Loop

            '-------------------------------------------------------------------------------------------

            ErrMsg = ""

            'riduzione contorno al numero di punti richiesto:
            If ContorniTemp.Length <= NumPointsOnResultContour Then
                Return ContorniTemp
            End If
            Dim ContorniV() As PointF = Nothing
            ' This is integer division, so the result can hold more points than asked: 250 points
            ' with 100 requested gives a stride of 2 and 125 points. A request of zero throws
            ' here, and the catch returns Nothing.
            Dim passoDecimazione As Integer = ContorniTemp.Length \ NumPointsOnResultContour
            For i = 0 To UBound(ContorniTemp) Step passoDecimazione
                If IsNothing(ContorniV) Then
                    ReDim ContorniV(0)
                Else
                    ReDim Preserve ContorniV(ContorniV.Length)
                End If
                ContorniV(UBound(ContorniV)) = ContorniTemp(i)
            Next

            Return ContorniV


        Catch ex As Exception
            ' ErrMsg is cleared only on success. On any exception it carries the message and the
            ' result is Nothing.
            ErrMsg = ex.Message
            Return Nothing
        End Try

    End Function


    'Riporta il punto sul contorno f(x,y) = level seguendo il gradiente, entro la tolleranza
    Private Function SnapToContour(ByVal level As Double, ByVal pt As PointF, ByVal tolerance As Double, ByVal cPol As clPolar) As PointF
        Dim LevelAtt As PointF
        LevelAtt.X = pt.X
        LevelAtt.Y = pt.Y
        Dim Tasso_di_Avvicinamento As Double = 0.1
        Dim VarExp As Double
        Dim Operazione As Double
        Dim Direzione As Integer
        Dim DirGrad As PointF
        Dim VarPrec As Double = Double.PositiveInfinity
        Dim PuntoPrec As PointF

        ' The loop ends within tolerance, where the gradient vanishes, or when a step no longer moves the point.
        Do
            Operazione = cPol.Eval(LevelAtt.X, LevelAtt.Y)
            VarExp = level - Operazione
            If Math.Abs(VarExp) < tolerance Then
                Exit Do
            End If
            ' Direzione starts at 0, so the first pass always halves the rate, to 0.05. Each later
            ' overshoot of level halves it again.
            If Math.Sign(VarExp) <> Direzione Then
                'cambio di segno: si dimezza il passo di avvicinamento
                Tasso_di_Avvicinamento = Tasso_di_Avvicinamento / 2
                Direzione = Math.Sign(VarExp)
            ElseIf Math.Abs(VarExp) >= VarPrec Then
                'nessun avvicinamento: si dimezza il passo
                Tasso_di_Avvicinamento = Tasso_di_Avvicinamento / 2
            End If
            VarPrec = Math.Abs(VarExp)

            DirGrad = GetDirection(LevelAtt, cPol)
            If Math.Abs(DirGrad.X) + Math.Abs(DirGrad.Y) < 0.001 Then
                Exit Do
            End If
            ' This moves uphill along the unit gradient when f is below level, and downhill when
            ' it is above.
            PuntoPrec = LevelAtt
            LevelAtt.X = LevelAtt.X + (DirGrad.X * Tasso_di_Avvicinamento) * Direzione
            LevelAtt.Y = LevelAtt.Y + (DirGrad.Y * Tasso_di_Avvicinamento) * Direzione
            If LevelAtt = PuntoPrec Then
                Exit Do
            End If

        Loop

        Return LevelAtt

    End Function



    'Restituisce il gradiente normalizzato della funzione nel punto (derivate rispetto a TWS e TWA)
    Private Function GetDirection(ByVal pt As PointF, ByVal cPol As clPolar) As PointF

        Dim Modulo As Double
        Dim px As PointF


        px.X = cPol.GetTWSDeriv(pt.X, pt.Y)
        px.Y = cPol.GetTWADeriv(pt.X, pt.Y)

        Modulo = CSng(Math.Sqrt(px.X * px.X + px.Y * px.Y))
        ' A near-zero gradient becomes (0, 0), which callers detect with their 0.001 test on the
        ' summed components.
        If Math.Abs(Modulo) < 0.0001 Then
            px.X = 0
            px.Y = 0
        Else
            ' Unit length makes step_size a distance in the TWS and TWA plane.
            px.X = px.X / Modulo
            px.Y = px.Y / Modulo
        End If

        Return px
    End Function

End Class
End Namespace

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
''' <summary>
''' Three differential evolution variants behind one entry point. Each evaluates a candidate by
''' writing it into the variable cells and reading back the fitness cell, so every evaluation
''' recalculates the workbook and leaves the sheet holding that candidate.
''' </summary>
Public Class DifferentialEvolution

    ''' <summary>
    ''' The two constraint tests use VB And, which does not short-circuit, so intVar.Length is read
    ''' even when nCons is 0. intVar must therefore be an array, possibly empty, never Nothing.
    ''' Unconstrained problems go to DE whether or not they have integer inputs.
    ''' </summary>
    Public Shared Function Solve(mySettings As settings, myIter As iteration, myProblem As Problem) As solution
        Dim sln As solution
        If myProblem.nCons <> 0 And myProblem.intVar.Length <> 0 Then
            sln = EMDE(mySettings, myIter, myProblem)
        ElseIf myProblem.nCons <> 0 And myProblem.intVar.Length = 0 Then
            sln = NDE(mySettings, myIter, myProblem)
        Else
            sln = DE(mySettings, myIter, myProblem)
        End If
        Return sln
    End Function

    ''' <summary>
    ''' Differential evolution for problems without constraints. It runs nIter independent tests of
    ''' Tmax generations each and adapts a crossover rate per individual from its success history.
    ''' </summary>
    Private Shared Function DE(sett As settings, iter As iteration, probl As Problem) As solution
        '*****************************************************************************************
        'PSEUDOCODIGO
        '1. 	T = 0
        '2. 	Donde T <= Tmax
        '3. 		Para i = 1 hasta nPop
        '4. 			Para j = 1 hasta nDim
        '5. 				Si j = 1 Entonces
        '6. 					x{i,j}(T) = unifrnd(Lb, Ub)
        '7.           Fin_Si
        '8. 				Si rand <= 0.5 Entonces
        '9. 					Seleccionar aleatorios r1, r2 y jrand en 1, 2, ..., D distintos de i.
        '10. 					x{i,j}(T) = x{jrand}(T-1) + quant{ } * ( x{r1}(T-1) + x{r2}(T-1) - x{jrand}(T-1) )
        '11. 				Sino
        '12. 					Seleccionar aleatorios r1, r2, r3 y jrand en 1, 2, ..., D distintos de i.
        '13. 					x{i,j}(T) = x{r3}(T-1) + quant{ } * ( x{r1}(T-1) - x{r2}(T-1) )
        '14. 				Fin_Si
        '15. 			Fin_Para
        '16. 		Fin_Para
        '17. 		Para i = 1 hasta nPop
        '18. 			Si f(x{i}(T)) <= f(x{i}(T-1)) Entonces
        '19. 				x{i}(T-1) = x{i}(T)
        '20. 			Fin_Si
        '21. 		Fin_Para
        '22. 		T = T + 1
        '23. 	Fin_Donde
        '*****************************************************************************************

        Dim a, i, j, T, gen, randNum, randNumQuant, randNum2, iBest, rateIndex As Integer
        Dim c1, c2, randIndex, Srate As Double
        Dim sln As solution
        Dim trialFit, ratio, vars(probl.nvar - 1), vc(probl.nvar - 1) As Double
        Dim pop(iter.nPop - 1)() As Double
        Dim pfitCopy(iter.nPop - 1), pfit(iter.nPop - 1) As Double
        Dim stall(iter.nPop - 1) As Integer, improve(iter.nPop - 1) As Boolean
        Dim rateCand(iter.nPop - 1) As Double, sucessRate(10) As Double
        Dim donors(2) As Integer
        Dim rates() As Double = {0.05, 0.1}
        ' With Gen under 10 no generation falls in the first 10%, where rates are drawn, so a
        ' rate must be set before the first trial.
        Srate = rates(0)
        Dim best(-1), worst(-1), middle(-1) As Integer
        ReDim sln.x(probl.nvar - 1)
        Array.Copy(probl.xo, vars, vars.Length)
        For i = 0 To probl.nvar - 1
            If vars(i) < probl.lb(i) Or vars(i) > probl.ub(i) Then
                vars(i) = probl.lb(i) + (probl.ub(i) - probl.lb(i)) * Rnd()
            End If
            ' An integer input is rounded after the bounds check, so a start outside its bounds
            ' is redrawn first.
            If Array.IndexOf(probl.intVar, i) <> -1 Then
                vars(i) = Math.Round(vars(i))
                a = Array.IndexOf(probl.disVar, i)
                If a <> -1 Then
                    vars(i) = SetDiscrete(vars(i), probl.disTbl(a))
                End If
            End If
        Next i
        arrToRange(vars, probl.variables)
        ' Fitness is negated when maximising, so every comparison below minimises. fObj negates it
        ' back for display.
        sln.f = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
        Array.Copy(vars, sln.x, vars.Length)
        ' Each test restarts the population and the credits of the crossover rates from
        ' scratch, as the rate pool starts again from two rates. sln carries the best result
        ' across tests.
        For T = 1 To iter.nIter
            ReDim sucessRate(10)
            For i = 0 To iter.nPop - 1
                ReDim pop(i)(probl.nvar - 1)
                For j = 0 To probl.nvar - 1
                    ' When conv is set, every individual starts at xo. The generation loop also
                    ' keeps running past Tmax until Stop clears run.
                    vars(j) = If(Not Globals.Ribbons.Ribbon1.conv, unifrnd(probl.lb(j), probl.ub(j)), probl.xo(j))
                    pop(i)(j) = vars(j)
                    ' Integer inputs are rounded before being stored in the population. The
                    ' discrete snap is applied only to the copy written to the sheet, so pop holds
                    ' rounded values that are not snapped.
                    If Array.IndexOf(probl.intVar, j) <> -1 Then
                        vars(j) = Math.Round(vars(j))
                        pop(i)(j) = vars(j)
                        a = Array.IndexOf(probl.disVar, j)
                        If a <> -1 Then
                            vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                        End If
                    End If
                Next j
                arrToRange(vars, probl.variables)
                pfit(i) = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
            Next i
            ' iBest tracks the index of the lowest pfit and is updated only on accepted
            ' trials.
            iBest = Array.IndexOf(pfit, pfit.Min)
            gen = 1
            Do While gen <= iter.Tmax Or Globals.Ribbons.Ribbon1.conv
                For i = 0 To iter.nPop - 1
                    ' For individuals that did not improve, the pool of crossover rates grows
                    ' during the first 10% of Tmax. With Tmax = 600 the pool has 2 rates up to gen
                    ' 10, then 4 up to 15, 6 up to 20, 8 up to 25, 10 up to 30 and 11 up to 60.
                    If Not improve(i) And gen <= 0.1 * iter.Tmax Then
                        If gen <= iter.Tmax / 60 Then
                            rates = {0.05, 0.1}
                        ElseIf gen <= 0.025 * iter.Tmax And gen > iter.Tmax / 60 Then
                            rates = {0.05, 0.1, 0.2, 0.3}
                        ElseIf gen <= iter.Tmax / 30 And gen > 0.025 * iter.Tmax Then
                            rates = {0.05, 0.1, 0.2, 0.3, 0.4, 0.5}
                        ElseIf gen <= iter.Tmax / 24 And gen > iter.Tmax / 30 Then
                            rates = {0.05, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7}
                        ElseIf gen <= 0.05 * iter.Tmax And gen > iter.Tmax / 24 Then
                            rates = {0.05, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9}
                        ElseIf gen <= 0.1 * iter.Tmax And gen > 0.05 * iter.Tmax Then
                            rates = {0.05, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9, 0.95}
                        End If
                        ' Rnd() is below 1, so this gives an index from 0 to Length - 1.
                        randNumQuant = CInt(Math.Floor(Rnd() * rates.Length))
                        Srate = rates(randNumQuant)
                    ElseIf Not improve(i) And gen > 0.1 * iter.Tmax Then
                        stall(i) = stall(i) + 1
                        If stall(i) = 21 Then
                            stall(i) = 0
                            rates = {0.05, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9, 0.95}
                            randNumQuant = CInt(Math.Floor(Rnd() * rates.Length))
                            Srate = rates(randNumQuant)
                        End If
                    Else
                        ' An individual that improved uses the rate with the most accumulated
                        ' credit. IndexOf returns the first maximum, so ties, including the
                        ' all-zero start, go to the lowest rate, 0.05.
                        rateIndex = Array.IndexOf(sucessRate, sucessRate.Max)
                        Srate = rates(rateIndex)
                    End If
                    rateCand(i) = Srate
                    ' The routine gets a copy, so pfit keeps its order by individual whatever is
                    ' done to the argument.
                    Array.Copy(pfit, pfitCopy, pfitCopy.Length)

                    SplitPopulation(iter.nPop, pfitCopy, best, worst, middle)
                    ' Either scheme is chosen with equal chance. This one uses three individuals
                    ' taken from the lists filled above, with two independent weights in [0, 1).
                    If Rnd() <= 0.5 Then
                        randNumQuant = CInt(Math.Floor(Rnd() * best.Length))
                        randNum = CInt(Math.Floor(Rnd() * worst.Length))
                        randNum2 = CInt(Math.Floor(Rnd() * middle.Length))
                        donors(0) = best(randNumQuant)
                        donors(1) = worst(randNum)
                        donors(2) = middle(randNum2)
                        c1 = Rnd()
                        c2 = Rnd()
                        ' The coordinate at randIndex always takes the mutant value, so the trial
                        ' differs from pop(i) in at least one input.
                        randIndex = Math.Floor(Rnd() * probl.nvar)
                        For j = 0 To probl.nvar - 1
                            If Rnd() < Srate Or randIndex = j Then
                                vars(j) = pop(donors(2))(j) + c1 * (pop(donors(0))(j) - pop(donors(2))(j)) + c2 * (pop(donors(2))(j) - pop(donors(1))(j))
                            Else
                                vars(j) = pop(i)(j)
                            End If


                            ' Coordinates out of bounds are redrawn uniformly within the bounds
                            ' rather than clipped to them.
                            If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                                vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
                            End If
                            vc(j) = vars(j)
                            If Array.IndexOf(probl.intVar, j) <> -1 Then
                                vars(j) = Math.Round(vars(j))
                                vc(j) = vars(j)
                                a = Array.IndexOf(probl.disVar, j)
                                If a <> -1 Then
                                    vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                                End If
                            End If
                        Next j
                    Else
                        ' This is the classic scheme: base donors(2) plus one scaled
                        ' difference, with c1 in (-1, 1) and a random sign.
                        donors(0) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Do While donors(0) = i
                            donors(0) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Loop
                        donors(1) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Do While donors(1) = donors(0) Or donors(1) = i
                            donors(1) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Loop
                        donors(2) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Do While donors(2) = donors(1) Or donors(2) = donors(1) Or donors(2) = i
                            donors(2) = CInt(Math.Floor(Rnd() * iter.nPop))
                        Loop
                        c1 = If(Rnd() <= 0.5, Rnd(), -Rnd())
                        randIndex = Math.Floor(Rnd() * probl.nvar)
                        For j = 0 To probl.nvar - 1
                            If Rnd() < Srate Or randIndex = j Then
                                vars(j) = pop(donors(2))(j) + c1 * (pop(donors(0))(j) - pop(donors(1))(j))
                            Else
                                vars(j) = pop(i)(j)
                            End If

                            If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                                vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
                            End If

                            vc(j) = vars(j)
                            If Array.IndexOf(probl.intVar, j) <> -1 Then
                                vars(j) = Math.Round(vars(j))
                                vc(j) = vars(j)
                                a = Array.IndexOf(probl.disVar, j)
                                If a <> -1 Then
                                    vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                                End If
                            End If
                        Next j
                    End If
                    arrToRange(vars, probl.variables)
                    trialFit = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
                    ' Ties are accepted, so individuals can drift across flat regions of the
                    ' objective.
                    If trialFit <= pfit(i) Then
                        ' Credit for the crossover rate that produced an accepted trial is 1 minus
                        ' the ratio of the smaller to the larger absolute fitness. For example,
                        ' old 10 and new 4 give ratio = 0.4 and a credit of 0.6, while an
                        ' unchanged value earns 0. When the old value is zero, ratio is 0 and the
                        ' credit is a full 1.
                        ratio = If(Math.Max(trialFit, pfit(i)) <> 0, Math.Min(Math.Abs(trialFit), Math.Abs(pfit(i))) / Math.Max(Math.Abs(trialFit), Math.Abs(pfit(i))), 0)
                        ' The rate is credited by its position in rates. Every pool that rates
                        ' holds is a prefix of the 11-entry list, so a given rate sits at the same index
                        ' in all of them, and sucessRate has one slot per index.
                        rateIndex = Array.IndexOf(rates, rateCand(i))
                        sucessRate(rateIndex) = sucessRate(rateIndex) + 1 - ratio

                        Array.Copy(vc, pop(i), vc.Length)
                        pfit(i) = trialFit
                        If trialFit <= pfit(iBest) Then
                            iBest = i
                        End If
                        improve(i) = True
                    Else
                        improve(i) = False
                    End If
                Next
                ' The population holds unsnapped values, so the best one is snapped again before
                ' it becomes the solution. Strict < means the stored solution only changes on a
                ' real improvement across all tests.
                If pfit(iBest) < sln.f Then
                    sln.f = pfit(iBest)
                    For j = 0 To probl.nvar - 1
                        vars(j) = pop(iBest)(j)
                        a = Array.IndexOf(probl.disVar, j)
                        If a <> -1 Then
                            vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                        End If
                    Next j
                    Array.Copy(vars, sln.x, vars.Length)
                End If
                'DoEvents for interrupting code
                Dim fObj As Double = If(Not probl.minimization, -sln.f, sln.f)
                ' Lets Excel process ribbon clicks. Without it the pause and run flags could not
                ' change while the loop runs.
                System.Windows.Forms.Application.DoEvents()
                Globals.ThisAddIn.Application.StatusBar = "Test = " & T & ",  Generation = " & gen & ", Objetive = " & fObj
                ' While paused, the best solution is written to the sheet and screen updating is
                ' enabled so the user can inspect it. Updating is turned off again before the run
                ' resumes.
                If Globals.Ribbons.Ribbon1.pause Then
                    arrToRange(sln.x, probl.variables)
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    Wait()
                    Globals.ThisAddIn.Application.ScreenUpdating = False
                End If
                If Not Globals.Ribbons.Ribbon1.run Then Exit Do
                gen += 1
            Loop
            If Not Globals.Ribbons.Ribbon1.run Then Exit For
        Next T
        ' Leaves the sheet on the returned solution rather than on the last evaluated trial.
        arrToRange(sln.x, probl.variables)
        ' Clears both flags so the next run does not start stopped or paused.
        Globals.Ribbons.Ribbon1.run = False : Globals.Ribbons.Ribbon1.pause = False
        Return sln
    End Function

    ''' <summary>
    ''' Differential evolution for constrained problems with continuous inputs only. Feasibility
    ''' scores from ConstraintHandling decide every comparison together with fitness.
    ''' </summary>
    Private Shared Function NDE(sett As settings, iter As iteration, probl As Problem) As solution
        '*****************************************************************************************
        'PSEUDOCODIGO 
        '1. 	No_factibles = 0
        '2. 	T = 0
        '3. 	Donde T <= Tmax
        '4. 		Para i = 1 hasta nPop
        '5. 			Para j = 1 hasta nDim
        '6. 				Si j = 1 Entonces
        '7. 					x{i,j}(T) = unifrnd(Lb, Ub)
        '8. 				Fin_Si
        '9.          Si flag{i} = 0 y T = 0 O No_factibles = 1 Entonces
        '10.          Seleccionar un aleatorio r en 1, 2, ..., D
        '11.          x{i,j}(T+1) = x{i,j}(T)                          sí rand < 0.5 o r = j
        '12.          x{i,j}(T+1) = x{i,j}(T) + F { x{a,j}(T) - x{b,j}(T) }      en otro caso
        '13.          Si x{i,j}(T+1) < Lb o x{i,j}(T+1) > Ub Entonces 
        '14.          x{i,j}(T+1) = unifrnd(Lb, Ub) 
        '15. 			    Fin_Si
        '16.          Si j = D Entonces
        '17.          Evaluar mediante las funciones objetivos {f_1(x{i}(T+1)), ..., f_m(x{i}(T+1))} y restricciones { g_1(x{i}(T+1)), ..., g_p(x{i}(T+1))}
        '18.          Tx{i}(T+1) = Sumatoria de Ri.(máximo , 0)+...+ Rp.(máximo , 0)
        '19.          Si No_factibles = 1 y Tx{i}(T+1) <= Tx{i}(T) Entonces
        '20. 				  x{i}(T) = x{i}(T+1)
        '21.          Fin_Si
        '22.          Si No_factibles = 0 y f(x{i}(T+1)) <= f(x{i}(T)) Entonces
        '23. 				  x{i}(T) = x{i}(T+1)
        '24.          Fin_Si
        '25.          Fin_Si
        '26. 		  Fin_Para
        '27. 		  Fin_Para
        '28. 		  Para i = 1 hasta nPop
        '29. 			  Si Tx{i}(T+1) = 0 Entonces
        '30. 				  No_factibles = 0
        '31.          Fin_Si
        '32. 		  Fin_Para
        '33. 		  T = T + 1
        '34.    Fin_Donde
        '*****************************************************************************************

        Dim i, j, s, T, gen, winner As Integer
        Dim Tx() As Double
        Dim trialFit As Double
        Dim state As String
        Dim vars(probl.nvar - 1), pval(probl.nvar - 1) As Double
        Dim pfit(iter.nPop - 1) As Double
        Dim pop(iter.nPop - 1)(), pconstr(iter.nPop - 1)(), constr() As Double
        Dim sln As solution, preCons(), r3() As Double, r0() As Double, listI(iter.nPop - 2) As Integer

        Dim mu(2) As Integer, Fm(2) As Double
        Dim jrand As Integer

        ReDim sln.x(probl.nvar - 1)
        Array.Copy(probl.xo, vars, vars.Length)
        For j = 0 To probl.nvar - 1
            If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
            End If
        Next j
        arrToRange(vars, probl.variables)
        sln.f = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
        Array.Copy(vars, sln.x, vars.Length)
        constr = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
        For T = 1 To iter.nIter
            '       'Loop over all design (parents) in the population
            For s = 0 To iter.nPop - 1
                ReDim pop(s)(probl.nvar - 1)
                For j = 0 To probl.nvar - 1
                    vars(j) = If(Not Globals.Ribbons.Ribbon1.conv, unifrnd(probl.lb(j), probl.ub(j)), probl.xo(j))
                    pop(s)(j) = vars(j)
                Next j
                arrToRange(pop(s), probl.variables)
                pfit(s) = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
                pconstr(s) = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
            Next s
            '   'Here the target is often the current best parent
            Tx = ConstraintHandling(pconstr, sett.tolin)
            ' i indexes the current best individual of the population.
            i = SelectBest(Tx, pfit)
            '   '    'Evolve until termination criterion is met
            gen = 1
            Do While gen <= iter.Tmax Or Globals.Ribbons.Ribbon1.conv
                '      '1. Mutation
                For s = 0 To iter.nPop - 1
                    ' mu needs three entries of listI, presumably other than s since s is passed.
                    listI = findI(RandPerm(iter.nPop - 1), s)
                    mu(0) = listI(0)
                    mu(1) = listI(1)
                    mu(2) = listI(2)
                    'Weighting of the self-adaptive mutate factors
                    r3 = ConstraintHandling({pconstr(mu(0)), pconstr(mu(1)), pconstr(mu(2))}, sett.tolin)
                    ' The tournament weights combine the three chosen individuals into the base
                    ' vector used below.
                    r0 = Tournament(r3, {pfit(mu(0)), pfit(mu(1)), pfit(mu(2))}, mu)
                    Fm(0) = Rnd()
                    Fm(1) = Rnd()
                    Fm(2) = Rnd()
                    'Choose an additional random index to introduce at least one mutant in the trial (child) vector from the target vector
                    jrand = Math.Floor(probl.nvar * Rnd())
                    For j = 0 To probl.nvar - 1
                        'Take the j-th gene of the candidate design (parent)
                        'Take the j-th gene from a third distinct randomly chosen design(parent)
                        'Take the j-th gene of the pivot parent
                        'Mutatation
                        pval(j) = r0(0) * pop(mu(0))(j) + r0(1) * pop(mu(1))(j) + r0(2) * pop(mu(2))(j)
                        'Crossover
                        If Rnd() < sett.CR Or j = jrand Then
                            ' The mutant adds three scaled differences, each with its own weight
                            ' drawn fresh for every trial.
                            vars(j) = pval(j) + Fm(0) * (pop(mu(0))(j) - pop(mu(1))(j)) + Fm(1) * (pop(mu(0))(j) - pop(mu(2))(j)) + Fm(2) * (pop(mu(1))(j) - pop(mu(2))(j))
                        Else
                            vars(j) = pop(s)(j)
                        End If
                        'Bound control
                        If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                            vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
                        End If
                    Next j
                    arrToRange(vars, probl.variables)
                    trialFit = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
                    '2. Selection
                    preCons = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
                    r0 = ConstraintHandling({pconstr(s), preCons}, sett.tolin)
                    winner = SelectBest(r0, {pfit(s), trialFit})
                    'The current parent enters the population of the next generation
                    If winner = 1 Then
                        ' The arrays are copied element by element, so pop(s) and pconstr(s) do
                        ' not share storage with vars or preCons, which are overwritten on the
                        ' next trial.
                        Array.Copy(vars, pop(s), vars.Length)
                        pfit(s) = trialFit
                        Array.Copy(preCons, pconstr(s), preCons.Length)
                        Tx(s) = r0(winner)
                        'Keep current parent as the best individual in the population of the next generation
                        r0 = ConstraintHandling({pconstr(i), preCons}, sett.tolin)
                        winner = SelectBest(r0, {pfit(i), trialFit})
                        If winner = 1 Then i = s
                    End If
                Next s
                'Keep current parent as the best individual in the population of the next generation
                r0 = ConstraintHandling({constr, pconstr(i)}, sett.tolin)
                winner = SelectBest(r0, {sln.f, pfit(i)})
                If winner = 1 Then
                    sln.f = pfit(i)
                    Array.Copy(pop(i), sln.x, pop(i).Length)
                    Array.Copy(pconstr(i), constr, constr.Length)
                    ' After sln changes, r0(0) must hold its score so the status below describes
                    ' the stored solution.
                    r0(0) = r0(1)
                End If
                '3. Stop test
                state = If(r0(0) <= sett.tolin, "Factible", "Infactible")
                Dim fObj As Double = If(Not probl.minimization, -sln.f, sln.f)
                System.Windows.Forms.Application.DoEvents()
                Globals.ThisAddIn.Application.StatusBar = "Test = " & T & ",  Generation = " & gen & ", Objetive = " & fObj & ", Status = " & state
                If Globals.Ribbons.Ribbon1.pause Then
                    arrToRange(sln.x, probl.variables)
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    Wait()
                    Globals.ThisAddIn.Application.ScreenUpdating = False
                End If
                If Not Globals.Ribbons.Ribbon1.run Then Exit Do
                gen += 1
            Loop
            If Not Globals.Ribbons.Ribbon1.run Then Exit For
        Next T
        arrToRange(sln.x, probl.variables)
        Globals.Ribbons.Ribbon1.run = False : Globals.Ribbons.Ribbon1.pause = False
        Return sln
    End Function

    ''' <summary>
    ''' This follows the same scheme as NDE, adding rounding of integer inputs and snapping to the
    ''' discrete tables.
    ''' </summary>
    Private Shared Function EMDE(sett As settings, iter As iteration, probl As Problem) As solution
        '*****************************************************************************************
        'PSEUDOCODIGO
        '1. 	No_factibles = 0
        '2. 	T = 0
        '3. 	Donde T <= Tmax
        '4. 		Para i = 1 hasta nPop
        '5. 			Para j = 1 hasta nDim
        '6. 				Si j = 1 Entonces
        '7. 					x{i,j}(T) = unifrnd(Lb, Ub)
        '8.             Fin_Si
        '9.             Si j = 1 o flag{i} = 0 o no_factibles = 1 Entonces
        '10.             Si rand <= 0.5 Entonces 
        '11.                 Seleccionar aleatorios r1, r2 y jrand en 1, 2, ..., D distintos de i. 	
        '12.                 x{i,j}(T+1) = x{r3}(T) + rand { x{r1}(T) - x{r2}(T) }
        '13. 			    Sino
        '14. 				    Seleccionar aleatorios r1, r2, r3 y jrand en 1, 2, ..., D distintos de i.
        '15.                 x{i,j}(T+1) = x{jrand}(T+1) + F { x{r1}(T) + x{r2}(T) - x{r3}(T) - x{jrand}(T) }   
        '16.             Fin_Si
        '17.             Si x{i,j}(T+1) < Lb o x{i,j}(T+1) > Ub Entonces
        '18.                 x{i,j}(T+1) = unifrnd(Lb, Ub)
        '19.             Fin_Si
        '20.             Si rand < quant{ } o j = jrand Entonces
        '21.                 Flag{i} = 1
        '22. 		    Fin_Si
        '23.         Fin_Si
        '24.         Si j = D Entonces
        '25.             Evaluar mediante las funciones objetivos {f_1(x{i}(T+1)), ..., f_M(x{i}(T+1))} y restricciones { g_1(x{i}(T+1)), ..., g_p(x{i}(T+1))}
        '26.             Tx_cand{i}(T+1) = Sumatoria de Ri.(máximo , 0)+...+ Rp.(máximo , 0)
        '27.             Si No_factibles = 0 Entonces
        '28.                 Si Tx_cand{i}(T+1) = 0 Entonces
        '29.                     x{i}(T+1) = No_factibles
        '30.                     Tx{i}(T+1) = Tx_cand{i}(T+1)
        '31.                 Si no
        '32.                     Si f(x{i}(T+1)) <= f(x{i}(T)) Entonces
        '33.                         x{i}(T+1) = No_factibles
        '34. 				    De lo contrario
        '35.                         x{i}(T+1) = x{i}(T)
        '36.                     Fin_Si
        '37.                 Fin_Si
        '38.             Si no
        '39.                 Si Tx_cand{i}(T+1) <= Tx{i}(T) Entonces
        '40.                     x{i}(T+1) = Tx_cand{i}(T+1)
        '41.                     Tx{i}(T+1) = Tx_cand{i}(T+1)
        '42.                 De lo contrario
        '43.                     x{i}(T+1) = x{i}(T)
        '44.                 Fin_Si
        '45.             Fin_Si
        '46.         Fin_Si
        '47. 		Fin_Para
        '48.     Fin_Para
        '49. 	Para i = 1 hasta nPop
        '50.         Si Tx{i}(T+1) = 0 Entonces
        '51.             No_factibles = 0
        '52. 		Fin_Si
        '53. 	Fin_Para
        '54. 	T = T + 1
        '55. Fin_Donde
        '*****************************************************************************************

        Dim a, i, j, s, T, gen, winner As Integer
        Dim Tx(), preCons() As Double
        Dim trialFit As Double
        Dim state As String
        Dim vars(probl.nvar - 1), pval(probl.nvar - 1) As Double
        Dim pfit(iter.nPop - 1) As Double
        Dim pop(iter.nPop - 1)(), pconstr(iter.nPop - 1)(), constr() As Double
        Dim sln As solution, r3() As Double, r0() As Double, listI(iter.nPop - 2) As Integer

        Dim mu(2) As Integer
        Dim jrand As Integer
        Dim Fm(2) As Double

        ''************************************************************************************************************
        'Define the population size NP. In general, NP should be about 5 to 10 times the dimensionality (D) of the problem
        ReDim sln.x(probl.nvar - 1)
        Array.Copy(probl.xo, vars, vars.Length)
        For j = 0 To probl.nvar - 1
            If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
            End If
            If Array.IndexOf(probl.intVar, j) <> -1 Then
                vars(j) = Math.Round(vars(j))
                a = Array.IndexOf(probl.disVar, j)
                If a <> -1 Then
                    vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                End If
            End If
        Next j
        arrToRange(vars, probl.variables)
        sln.f = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
        Array.Copy(vars, sln.x, vars.Length)
        constr = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
        For T = 1 To iter.nIter
            '       'Loop over all design (parents) in the population
            For s = 0 To iter.nPop - 1
                ReDim pop(s)(probl.nvar - 1)
                For j = 0 To probl.nvar - 1
                    vars(j) = If(Not Globals.Ribbons.Ribbon1.conv, unifrnd(probl.lb(j), probl.ub(j)), probl.xo(j))
                    pop(s)(j) = vars(j)
                    If Array.IndexOf(probl.intVar, j) <> -1 Then
                        vars(j) = Math.Round(vars(j))
                        pop(s)(j) = vars(j)
                        a = Array.IndexOf(probl.disVar, j)
                        If a <> -1 Then
                            vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                        End If
                    End If
                Next j
                arrToRange(vars, probl.variables)
                pfit(s) = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
                pconstr(s) = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
            Next s

            '   'Here the target is often the current best parent
            Tx = ConstraintHandling(pconstr, sett.tolin)
            i = SelectBest(Tx, pfit)
            '   '    'Evolve until termination criterion is met
            gen = 1
            Do While gen <= iter.Tmax Or Globals.Ribbons.Ribbon1.conv
                '      '1. Mutation
                For s = 0 To iter.nPop - 1
                    listI = findI(RandPerm(iter.nPop - 1), s)
                    mu(0) = listI(0)
                    mu(1) = listI(1)
                    mu(2) = listI(2)
                    'Weighting of the self-adaptive mutate factors
                    r3 = ConstraintHandling({pconstr(mu(0)), pconstr(mu(1)), pconstr(mu(2))}, sett.tolin)
                    r0 = Tournament(r3, {pfit(mu(0)), pfit(mu(1)), pfit(mu(2))}, mu)
                    Fm(0) = Rnd()
                    Fm(1) = Rnd()
                    Fm(2) = Rnd()
                    'Choose an additional random index to introduce at least one mutant in the trial (child) vector from the target vector
                    jrand = Math.Floor(probl.nvar * Rnd())
                    For j = 0 To probl.nvar - 1
                        'Take the j-th gene of the candidate design (parent)
                        'Take the j-th gene from a third distinct randomly chosen design(parent)
                        'Take the j-th gene of the pivot parent
                        'Mutatation
                        pval(j) = r0(0) * pop(mu(0))(j) + r0(1) * pop(mu(1))(j) + r0(2) * pop(mu(2))(j)
                        'Crossover
                        If Rnd() < sett.CR Or j = jrand Then
                            vars(j) = pval(j) + Fm(0) * (pop(mu(0))(j) - pop(mu(1))(j)) + Fm(1) * (pop(mu(0))(j) - pop(mu(2))(j)) + Fm(2) * (pop(mu(1))(j) - pop(mu(2))(j))
                        Else
                            vars(j) = pop(s)(j)
                        End If
                        'Bound control
                        If vars(j) < probl.lb(j) Or vars(j) > probl.ub(j) Then
                            vars(j) = probl.lb(j) + (probl.ub(j) - probl.lb(j)) * Rnd()
                        End If

                        pval(j) = vars(j)
                        If Array.IndexOf(probl.intVar, j) <> -1 Then
                            vars(j) = Math.Round(vars(j))
                            pval(j) = vars(j)
                            a = Array.IndexOf(probl.disVar, j)
                            If a <> -1 Then
                                vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                            End If
                        End If
                    Next j
                    arrToRange(vars, probl.variables)
                    trialFit = If(Not probl.minimization, -probl.fitness.Value, probl.fitness.Value)
                    '2. Selection
                    preCons = rangeToArr(probl.constraints, probl.consTyp, sett.toleq)
                    'Infeasible by the equality constraints, the parent enters the population of the next generation
                    r0 = ConstraintHandling({pconstr(s), preCons}, sett.tolin)
                    winner = SelectBest(r0, {pfit(s), trialFit})
                    If winner = 1 Then
                        Array.Copy(pval, pop(s), pval.Length)
                        pfit(s) = trialFit
                        Array.Copy(preCons, pconstr(s), preCons.Length)
                        Tx(s) = r0(winner)
                        'Take the current best individual of the parents
                        r0 = ConstraintHandling({pconstr(i), preCons}, sett.tolin)
                        winner = SelectBest(r0, {pfit(i), trialFit})
                        If winner = 1 Then i = s
                    End If
                Next s
                'Take the best individual of the children
                r0 = ConstraintHandling({constr, pconstr(i)}, sett.tolin)
                winner = SelectBest(r0, {sln.f, pfit(i)})
                'The child is better that parent x(i), so it is then expected as the best solution
                If winner = 1 Then
                    sln.f = pfit(i)
                    ' The population stores unsnapped values, so discrete inputs are snapped again
                    ' before the solution is stored.
                    For j = 0 To probl.nvar - 1
                        vars(j) = pop(i)(j)
                        a = Array.IndexOf(probl.disVar, j)
                        If a <> -1 Then vars(j) = SetDiscrete(vars(j), probl.disTbl(a))
                    Next j
                    Array.Copy(vars, sln.x, vars.Length)
                    Array.Copy(pconstr(i), constr, constr.Length)
                    r0(0) = r0(1)
                End If
                '3. Stop test
                state = If(r0(0) <= sett.tolin, "Factible", "Infactible")

                Dim fObj As Double = If(Not probl.minimization, -sln.f, sln.f)
                System.Windows.Forms.Application.DoEvents()
                Globals.ThisAddIn.Application.StatusBar = "Test = " & T & ",  Generation = " & gen & ", Objetive = " & fObj & ", Status = " & state
                If Globals.Ribbons.Ribbon1.pause Then
                    arrToRange(sln.x, probl.variables)
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    Wait()
                    Globals.ThisAddIn.Application.ScreenUpdating = False
                End If
                If Not Globals.Ribbons.Ribbon1.run Then Exit Do
                gen += 1
            Loop
            If Not Globals.Ribbons.Ribbon1.run Then Exit For
        Next T
        arrToRange(sln.x, probl.variables)
        Globals.Ribbons.Ribbon1.run = False : Globals.Ribbons.Ribbon1.pause = False
        Return sln
    End Function

End Class

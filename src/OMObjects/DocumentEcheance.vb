' Exposes one IBODocumentEcheance3 object as read-only properties with display names, ready for
' browsing in a property grid. Each getter reads the wrapped object again on every access, except
' the settlement mode wrapper, which is built on first read and then cached. When no object was
' passed in, the getters return type defaults instead of failing.
Namespace OMObjects

    <System.ComponentModel.TypeConverter(GetType(SerializableExpandableObjectConverter))>
    Public Class DocumentEcheance

#Region "Private Declarations"
        ''' <summary>
        ''' The wrapped object may be Nothing, so every getter checks it first.
        ''' </summary>
        Private _IBODocumentEcheance As Objets100cLib.IBODocumentEcheance3
        ''' <summary>
        ''' Cache for ModeReglement; it stays Nothing until the first read made while an object is
        ''' wrapped.
        ''' </summary>
        Private _Reglement As ModeDeReglement = Nothing
#End Region

#Region "Constructor"
        Sub New(
                IBODocumentEcheance As Objets100cLib.IBODocumentEcheance3
                )
            ' No check is done here; passing Nothing makes every property return its default.
            Me._IBODocumentEcheance = IBODocumentEcheance
        End Sub
#End Region

#Region "Public Properties"
<System.ComponentModel.DisplayName("Date")>
        Public ReadOnly Property DR_Date As Date
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then

                    ' Dates in year 1900 or earlier are treated as unset. For example, a stored
                    ' date in 1899 falls through to the final Return instead of being returned.
                    If Not _IBODocumentEcheance.DR_Date.Year <= 1900 Then

                        Return _IBODocumentEcheance.DR_Date

                    End If

                End If

                ' For a Date, Nothing converts to the default value, midnight on 1 January of year
                ' 1.
                Return Nothing

            End Get
        End Property

<System.ComponentModel.DisplayName("Ligne d'équilibrage")>
        Public ReadOnly Property DR_Equil As Boolean
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_Equil
                Else
                    ' Nothing converts to False here, so a missing object reads the same as a
                    ' false flag.
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.DisplayName("Montant")>
        Public ReadOnly Property DR_Montant As Double
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_Montant
                Else
                    ' Nothing converts to 0.0 here, and the other amount and percentage getters
                    ' below follow the same rule.
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.DisplayName("Montant calculé")>
        Public ReadOnly Property DR_MontantCalcule As Double
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_MontantCalcule
                Else
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.DisplayName("Montant en devise")>
        Public ReadOnly Property DR_MontantDev As Double
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_MontantDev
                Else
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.DisplayName("Montant calculé en devise")>
        Public ReadOnly Property DR_MontantCalculeDev As Double
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_MontantCalculeDev
                Else
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.DisplayName("Pourcentage du règlement")>
        Public ReadOnly Property DR_Pourcent As Double
            Get
                If (Not _IBODocumentEcheance Is Nothing) Then
                    Return _IBODocumentEcheance.DR_Pourcent
                Else
                    Return Nothing
                End If
            End Get
        End Property

<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
<System.ComponentModel.DisplayName("Mode de règlement")>
        Public ReadOnly Property ModeReglement As ModeDeReglement
            Get
                If (Not Me._IBODocumentEcheance Is Nothing) Then
                    ' The first wrapper created is returned on every later read, rather than a new
                    ' one each time.
                    If (Me._Reglement Is Nothing) Then
                        Me._Reglement = New ModeDeReglement(Me._IBODocumentEcheance.Reglement)
                    End If
                End If
                ' This is Nothing when no object is wrapped.
                Return Me._Reglement
            End Get
        End Property

<System.ComponentModel.DisplayName("Devise")>
        Public ReadOnly Property Devise As String
            Get
                If (Not Me._IBODocumentEcheance Is Nothing) Then
                    If (Not Me._IBODocumentEcheance.DocumentPart Is Nothing) Then
                        ' The currency is read only when the document part is a sales document;
                        ' any other type, or none, ends in an empty string.
                        Dim IBODocumentVente As Objets100cLib.IBODocumentVente3 = TryCast(Me._IBODocumentEcheance.DocumentPart, Objets100cLib.IBODocumentVente3)

                        If (Not IBODocumentVente Is Nothing) Then
                            If (Not IBODocumentVente.Devise Is Nothing) Then
                                ' Assigning to the property name sets the getter's implicit return
                                ' value; the Return that follows makes it explicit.
                                Devise = IBODocumentVente.Devise.D_Intitule
                                Return Devise
                            End If
                        End If
                    End If
                End If

                Devise = ""
                Return Devise
            End Get
        End Property

#End Region

    End Class

End Namespace

' Defines the base for label fields. Each subclass names itself, gives a preview through
' GetDisplayText and the printed value through GetText from an EtiquetteInfo, and registers its
' settings in Config. Any change to a setting's value raises ConfigChanged for the owning field.
' ToXml writes the field as an info element carrying its Name and one attribute per setting.
' FromXml reverses this by constructing each registered type in Values until one's Name matches.
Imports System.ComponentModel
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config
Imports Newtonsoft.Json.Linq
Imports Brivorio.Database.Context
Imports System.Xml.Linq

Namespace Etiquette.InfoTypes
    Public MustInherit Class Info

        Public Event ConfigChanged(sender As Object)

        Public MustOverride ReadOnly Property Name As String
        Public MustOverride ReadOnly Property DisplayName As String
        ''' <summary>
        ''' This is the registry FromXml searches, in this order. A subclass left out of it can
        ''' still be written by ToXml, but it reads back as TexteFixe.
        ''' </summary>
        Private Shared _Values As New List(Of Type) From { _
                           GetType(TexteFixe), _
                           GetType(TexteConditionnel), _
                           GetType(ConditionInfo), _
                           GetType(NomProduit), _
                           GetType(NumeroProduit), _
                           GetType(PrixDeVente), _
                           GetType(Poids), _
                           GetType(Unite), _
                           GetType(Consigne), _
                           GetType(Marque), _
                           GetType(Provenance), _
                           GetType(FormatDeVente), _
                           GetType(DateMeilleurAvant), _
                           GetType(Location), _
                           GetType(QtePrixPaquet), _
                           GetType(RabaisPrixPaquet), _
                           GetType(RabaisQtePrixPaquet), _
                           GetType(DescriptionCombo), _
                           GetType(ProduitsCombo), _
                           GetType(Adresse), _
                           GetType(NumeroLotFournisseur), _
                           GetType(CurrentDateAndTime), _
                           GetType(ObfuscatedDate), _
                           GetType(Avertissement), _
                           GetType(Allergenes), _
                           GetType(Ingredients), _
                           GetType(Conseils), _
                           GetType(NumeroTransInv)
                       }
        Public Shared ReadOnly Property Values As List(Of Type)
            Get
                Return _Values
            End Get
        End Property

        Public MustOverride Function GetDisplayText() As String
        Public MustOverride Function GetText(info As EtiquetteInfo) As String

        Public ReadOnly Property Config As New ObservableList(Of InfoConfig) With {.RaiseItemSwapped = False, .RaiseItemSet = False}

        Sub New()
            ' Config is built by its initializer before this line runs, so subclasses that call
            ' Config.Add in their own constructors already trigger this handler.
            AddHandler Config.ListChanged, AddressOf Config_ListChanged
        End Sub

        Private Sub Config_ListChanged(sender As Object, e As ListChangedEventArgs(Of InfoConfig))
            If e.NewItem IsNot Nothing Then
                ' Only NewItem is handled, so each setting is hooked once, when it is added. Every
                ' ValueChanged it raises after that surfaces as this field's ConfigChanged.
                AddHandler e.NewItem.ValueChanged, Sub() RaiseEvent ConfigChanged(Me)
            End If
        End Sub

        Friend Const XmlName As String = "info"
        Public Function ToXml() As XElement
            Dim element = New XElement(XmlName)
            element.Add(New XAttribute("type", Name))
            ' Each setting becomes an attribute named by its Name. Two settings sharing a Name
            ' would make XElement throw on the duplicate attribute.
            Config.ForEach(Sub(c) element.Add(New XAttribute(c.Name, c.ValueString)))

            Return element
        End Function

        Public Shared Function FromXml(element As XElement) As Info

            ' This is the result when the type attribute is absent or matches no registered Name.
            Dim info As Info = New TexteFixe()
            Dim typeName As String = Nothing
            If Brivorio.Util.TryGetAttributeValue(Of String)(element, "type", typeName) Then
                For Each type As Type In Values
                    ' Name is an instance property, so each candidate must be constructed before
                    ' it can be compared. The first match wins.
                    Dim infoForType = ReflectionUtil.CreateInstance(Of Info)(type)

                    If infoForType.Name = typeName Then
                        info = infoForType

                        For Each configItem In info.Config
                            ' ValueString is a property passed ByRef, so VB copies the result back
                            ' through its setter.
                            TryGetAttributeValue(Of String)(element, configItem.Name, configItem.ValueString)
                        Next
                        Exit For
                    End If
                Next
            End If
            Return info
        End Function

    End Class
End Namespace

' Holds one AreaPrice value per ordered pair of Tokyo wards, with Nerima, Edogawa, Itabashi, Ota,
' Meguro and Shinagawa as the origin wards named in the summaries, and reports each change through
' Livet's NotificationObject so that bound views can refresh. Every property here uses the same
' two-step path: the getter returns its backing field, and the setter compares the incoming value
' with the stored one through the shared Object.Equals. The setter stores the value and raises
' PropertyChanged under the property's own name only when that comparison fails. No property reads
' or writes another, so each origin and destination pair is an independent slot, and the two
' directions between the same wards are separate values.
Partial Public NotInheritable Class AreaPrices
    Inherits Livet.NotificationObject

#Region " エリア別単価プロパティ / 練馬区 (Nerima) " '# /////////////////////////////
    ''' <summary>
    ''' 練馬区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The getter returns the stored field directly, with no fallback and no lazy creation,
            ' so a pair that has never been assigned reads back as whatever its field already
            ' held.
            Return _NerimaToChuo
        End Get
        Set(ByVal value As AreaPrice)
            ' The shared Object.Equals returns True when both sides are the same reference or both
            ' are Nothing, and False when exactly one side is Nothing. Otherwise it defers to the
            ' stored value's own Equals. Only a False result lets the new value through.
            If Object.Equals(_NerimaToChuo, value) = False Then
                ' The field is written before the event fires, so any PropertyChanged handler that
                ' reads NerimaToChuo back already sees the new price rather than the old one.
                _NerimaToChuo = value
                ' This literal must match the property name exactly. Listeners look the property
                ' up by this string, so renaming the property without also changing the string
                ' leaves bound views silently showing the old value.
                RaisePropertyChanged("NerimaToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' DebuggerNonUserCode on the getter makes the debugger treat this accessor as non-user
            ' code, so stepping into a read of NerimaToMinato passes over it when Just My Code is
            ' enabled.
            Return _NerimaToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' For example, if the field already holds price instance P and a caller assigns P
            ' again, Object.Equals returns True by reference. Nothing is stored and no event is
            ' raised, so a two-way binding writing back the same value does not re-notify.
            If Object.Equals(_NerimaToMinato, value) = False Then
                _NerimaToMinato = value
                RaisePropertyChanged("NerimaToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' If AreaPrice overrides Equals and the new instance compares equal to the stored one,
            ' this test fails. The older stored instance is kept and the caller's object is
            ' dropped, so later edits to that dropped object are never reflected through
            ' NerimaToBunkyo.
            If Object.Equals(_NerimaToBunkyo, value) = False Then
                _NerimaToBunkyo = value
                RaisePropertyChanged("NerimaToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' Reads are never blocked or validated, so a caller can fetch this price at any time,
            ' including before any value has been assigned.
            Return _NerimaToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' To clear the price, assign Nothing over an existing value P: Object.Equals(P,
            ' Nothing) is False, so the field becomes Nothing and the event fires. Assigning
            ' Nothing a second time is then a no-op, because both sides are Nothing.
            If Object.Equals(_NerimaToShinjuku, value) = False Then
                _NerimaToShinjuku = value
                ' If a PropertyChanged handler throws here, the assignment above has already taken
                ' effect. The new price stays stored even though the caller sees the setter fail.
                RaisePropertyChanged("NerimaToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The getter hands back the stored reference itself. Changing members of the returned
            ' object does not pass through the setter, so it raises no NerimaToTaito notification
            ' from this class.
            Return _NerimaToTaito
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_NerimaToTaito, value) = False Then
                _NerimaToTaito = value
                RaisePropertyChanged("NerimaToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToSumida
        End Get
        Set(ByVal value As AreaPrice)
            ' Argument order matters. Object.Equals calls Equals on its first argument, the stored
            ' field, so the stored value's equality rules decide whether the incoming value counts
            ' as a change.
            If Object.Equals(_NerimaToSumida, value) = False Then
                _NerimaToSumida = value
                RaisePropertyChanged("NerimaToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_NerimaToShibuya, value) = False Then
                _NerimaToShibuya = value
                ' Only this one property name is announced. No other pair is notified, because
                ' each origin and destination price lives in its own field and nothing links one
                ' pair to another.
                RaisePropertyChanged("NerimaToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' Assigning the same value repeatedly costs one comparison per call and raises at most
            ' one event, on the first call where the value actually differs.
            If Object.Equals(_NerimaToKoto, value) = False Then
                _NerimaToKoto = value
                RaisePropertyChanged("NerimaToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToToshima
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_NerimaToToshima, value) = False Then
                _NerimaToToshima = value
                ' Listeners receive only the name, not the old or new price. A handler that needs
                ' the value must read NerimaToToshima back, which works because the field was
                ' updated on the line before.
                RaisePropertyChanged("NerimaToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 荒川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToArakawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            ' The setter does no range or sign check on the price. Any AreaPrice, including
            ' Nothing, is accepted as long as it differs from the stored one under Object.Equals.
            If Object.Equals(_NerimaToArakawa, value) = False Then
                _NerimaToArakawa = value
                RaisePropertyChanged("NerimaToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 中野区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToNakano() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToNakano
        End Get
        Set(ByVal value As AreaPrice)
            ' Inequality is judged only against this pair's current value. An identical price
            ' already stored under another pair, such as NakanoToNerima, has no effect on whether
            ' this assignment goes through.
            If Object.Equals(_NerimaToNakano, value) = False Then
                _NerimaToNakano = value
                RaisePropertyChanged("NerimaToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 品川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToShinagawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            ' Two distinct instances that do not override Equals always compare unequal here, even
            ' with identical contents, so replacing one with a fresh copy stores the copy and
            ' raises the event.
            If Object.Equals(_NerimaToShinagawa, value) = False Then
                _NerimaToShinagawa = value
                RaisePropertyChanged("NerimaToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 目黒区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToMeguro() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            ' The check and the write are separate steps with no lock, so two threads setting
            ' NerimaToMeguro at once can both pass the test. In that case the last write wins.
            If Object.Equals(_NerimaToMeguro, value) = False Then
                _NerimaToMeguro = value
                RaisePropertyChanged("NerimaToMeguro")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 大田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToOta() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToOta
        End Get
        Set(ByVal value As AreaPrice)
            ' The new value is stored as the caller passed it, with no copying or normalising, so
            ' the caller and this object share the same AreaPrice reference afterwards.
            If Object.Equals(_NerimaToOta, value) = False Then
                _NerimaToOta = value
                RaisePropertyChanged("NerimaToOta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 板橋区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToItabashi() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToItabashi
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_NerimaToItabashi, value) = False Then
                _NerimaToItabashi = value
                ' The event is raised from inside the setter, so handlers run before the
                ' assignment statement returns to the caller.
                RaisePropertyChanged("NerimaToItabashi")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 江戸川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToEdogawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _NerimaToEdogawa
        End Get
        Set(ByVal value As AreaPrice)
            ' Setting NerimaToEdogawa does not touch EdogawaToNerima or any other reverse pair.
            ' Each direction is a separate field with its own notification.
            If Object.Equals(_NerimaToEdogawa, value) = False Then
                _NerimaToEdogawa = value
                RaisePropertyChanged("NerimaToEdogawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 練馬区 => 練馬区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NerimaToNerima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' NerimaToNerima is the pair whose summary gives the same ward as both origin and
            ' destination. It uses the same compare, store and notify steps as the cross-ward
            ' pairs, with no special case.
            Return _NerimaToNerima
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_NerimaToNerima, value) = False Then
                _NerimaToNerima = value
                ' The notified name includes the doubled ward name exactly as the property
                ' declares it.
                RaisePropertyChanged("NerimaToNerima")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

#Region " エリア別単価プロパティ / 江戸川区 (Edogawa) " '# ////////////////////////////
    ''' <summary>
    ''' 江戸川区 => 千代田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToChiyoda() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' Direction is part of the key: EdogawaToChiyoda is stored apart from any pair that
            ' runs from Chiyoda to Edogawa, and changing one does not update the other.
            Return _EdogawaToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' The Edogawa region repeats the Nerima pattern: the setter compares with
            ' Object.Equals, writes only on a difference, then notifies under the property's own
            ' name.
            If Object.Equals(_EdogawaToChiyoda, value) = False Then
                _EdogawaToChiyoda = value
                RaisePropertyChanged("EdogawaToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToChuo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_EdogawaToChuo, value) = False Then
                _EdogawaToChuo = value
                ' The string passed here is the only link between this setter and the listeners,
                ' so it must spell EdogawaToChuo exactly as declared, including its capitals.
                RaisePropertyChanged("EdogawaToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: the stored value is Nothing and a new price Q is assigned.
            ' Object.Equals(Nothing, Q) is False, so Q is stored and one EdogawaToMinato
            ' notification is raised.
            If Object.Equals(_EdogawaToMinato, value) = False Then
                _EdogawaToMinato = value
                RaisePropertyChanged("EdogawaToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' Whatever AreaPrice's Equals treats as equal decides whether a change counts as a
            ' change. Altering that Equals would change which assignments here raise events.
            If Object.Equals(_EdogawaToBunkyo, value) = False Then
                _EdogawaToBunkyo = value
                RaisePropertyChanged("EdogawaToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' No event fires when the value is unchanged, so a listener cannot use this
            ' notification to detect a write attempt that repeats the current price.
            If Object.Equals(_EdogawaToShinjuku, value) = False Then
                _EdogawaToShinjuku = value
                RaisePropertyChanged("EdogawaToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToTaito
        End Get
        Set(ByVal value As AreaPrice)
            ' Because the comparison goes through Object.Equals rather than a direct call on the
            ' field, a Nothing field does not cause a null reference failure here.
            If Object.Equals(_EdogawaToTaito, value) = False Then
                _EdogawaToTaito = value
                RaisePropertyChanged("EdogawaToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToSumida
        End Get
        Set(ByVal value As AreaPrice)
            ' A PropertyChanged handler may assign EdogawaToSumida again. By then the field
            ' already holds the current value, so an equal reassignment stops here and cannot loop
            ' indefinitely.
            If Object.Equals(_EdogawaToSumida, value) = False Then
                _EdogawaToSumida = value
                RaisePropertyChanged("EdogawaToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            ' An unequal reassignment from within a handler re-enters the setter and raises a
            ' nested notification before the outer call returns.
            If Object.Equals(_EdogawaToShibuya, value) = False Then
                _EdogawaToShibuya = value
                RaisePropertyChanged("EdogawaToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' Writing to the backing field directly, instead of through this property, skips both
            ' the equality test and the notification, and bound views keep showing the old price.
            If Object.Equals(_EdogawaToKoto, value) = False Then
                _EdogawaToKoto = value
                RaisePropertyChanged("EdogawaToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToToshima
        End Get
        Set(ByVal value As AreaPrice)
            ' This pair is independent of all the other Edogawa pairs, so updating a whole row of
            ' Edogawa prices raises one notification for each pair whose value actually changed.
            If Object.Equals(_EdogawaToToshima, value) = False Then
                _EdogawaToToshima = value
                RaisePropertyChanged("EdogawaToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 荒川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToArakawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: updating ten Edogawa pairs, three of which already hold equal values,
            ' raises seven notifications, one for each pair that passed this test.
            If Object.Equals(_EdogawaToArakawa, value) = False Then
                _EdogawaToArakawa = value
                RaisePropertyChanged("EdogawaToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 中野区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToNakano() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToNakano
        End Get
        Set(ByVal value As AreaPrice)
            ' The setter returns nothing and gives no sign of whether the value changed. A caller
            ' that needs to know must compare the values itself beforehand or listen for the
            ' event.
            If Object.Equals(_EdogawaToNakano, value) = False Then
                _EdogawaToNakano = value
                RaisePropertyChanged("EdogawaToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 品川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToShinagawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            ' The stored value is replaced outright. Nothing in this setter keeps or exposes the
            ' previous price after the assignment.
            If Object.Equals(_EdogawaToShinagawa, value) = False Then
                _EdogawaToShinagawa = value
                RaisePropertyChanged("EdogawaToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 目黒区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToMeguro() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            ' Under Object.Equals, Nothing is equal only to Nothing, so any real AreaPrice
            ' assigned over an empty field is always treated as a change.
            If Object.Equals(_EdogawaToMeguro, value) = False Then
                _EdogawaToMeguro = value
                RaisePropertyChanged("EdogawaToMeguro")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 大田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToOta() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToOta
        End Get
        Set(ByVal value As AreaPrice)
            ' The test takes the stored value first, so an Equals override that is not symmetric
            ' can give a different answer than comparing the incoming value against the stored
            ' one.
            If Object.Equals(_EdogawaToOta, value) = False Then
                _EdogawaToOta = value
                RaisePropertyChanged("EdogawaToOta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 板橋区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToItabashi() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _EdogawaToItabashi
        End Get
        Set(ByVal value As AreaPrice)
            ' Assignment happens only inside this branch, so an equal value never overwrites the
            ' field, even if it is a different instance.
            If Object.Equals(_EdogawaToItabashi, value) = False Then
                _EdogawaToItabashi = value
                RaisePropertyChanged("EdogawaToItabashi")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 江戸川区 => 江戸川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EdogawaToEdogawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' EdogawaToEdogawa is the same-ward pair for Edogawa. It behaves exactly like the
            ' cross-ward pairs and does not fall back to any other price.
            Return _EdogawaToEdogawa
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_EdogawaToEdogawa, value) = False Then
                _EdogawaToEdogawa = value
                RaisePropertyChanged("EdogawaToEdogawa")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

#Region " エリア別単価プロパティ / 板橋区 (Itabashi) " '# ////////////////////////////
    ''' <summary>
    ''' 板橋区 => 千代田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToChiyoda() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The Itabashi region follows the same layout. Its getter returns the field unchanged,
            ' so reads have no side effects and raise no events.
            Return _ItabashiToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: the stored value is P, and Q is assigned, with P.Equals(Q) False. Q is
            ' stored and one ItabashiToChiyoda notification is raised. Assigning Q again then
            ' raises nothing.
            If Object.Equals(_ItabashiToChiyoda, value) = False Then
                _ItabashiToChiyoda = value
                RaisePropertyChanged("ItabashiToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToChuo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_ItabashiToChuo, value) = False Then
                _ItabashiToChuo = value
                ' The name is passed as a plain string, so the compiler does not check it against
                ' the property. A typo here would compile and only show up as a view that fails to
                ' refresh.
                RaisePropertyChanged("ItabashiToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' An Equals override that throws would surface here, before the field is touched, and
            ' leave the old price in place.
            If Object.Equals(_ItabashiToMinato, value) = False Then
                _ItabashiToMinato = value
                RaisePropertyChanged("ItabashiToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' When only the contents of the stored AreaPrice change, this setter is not involved,
            ' so no ItabashiToBunkyo event is raised.
            If Object.Equals(_ItabashiToBunkyo, value) = False Then
                _ItabashiToBunkyo = value
                RaisePropertyChanged("ItabashiToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' Setting this pair from Itabashi to Shinjuku does not affect ShinagawaToShinjuku or
            ' any other pair that shares the destination ward.
            If Object.Equals(_ItabashiToShinjuku, value) = False Then
                _ItabashiToShinjuku = value
                RaisePropertyChanged("ItabashiToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToTaito
        End Get
        Set(ByVal value As AreaPrice)
            ' The incoming value reaches the field only when it differs, which keeps the object
            ' passed by the first of several equal assignments as the stored instance.
            If Object.Equals(_ItabashiToTaito, value) = False Then
                _ItabashiToTaito = value
                RaisePropertyChanged("ItabashiToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToSumida
        End Get
        Set(ByVal value As AreaPrice)
            ' If a handler attached to PropertyChanged reads several prices, it sees
            ' ItabashiToSumida updated and every other pair still holding its earlier value.
            If Object.Equals(_ItabashiToSumida, value) = False Then
                _ItabashiToSumida = value
                RaisePropertyChanged("ItabashiToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            ' The notification is raised through the base class's RaisePropertyChanged, the single
            ' route by which this class tells listeners that a price has changed.
            If Object.Equals(_ItabashiToShibuya, value) = False Then
                _ItabashiToShibuya = value
                RaisePropertyChanged("ItabashiToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' A value read through the getter can be assigned straight back. Object.Equals sees
            ' the same reference and the call changes nothing.
            If Object.Equals(_ItabashiToKoto, value) = False Then
                _ItabashiToKoto = value
                RaisePropertyChanged("ItabashiToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToToshima
        End Get
        Set(ByVal value As AreaPrice)
            ' No default is substituted for Nothing: assigning Nothing stores Nothing, and a later
            ' read of ItabashiToToshima returns Nothing.
            If Object.Equals(_ItabashiToToshima, value) = False Then
                _ItabashiToToshima = value
                RaisePropertyChanged("ItabashiToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 荒川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToArakawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            ' Equality is the only gate. There is no read-only flag or lock state that could
            ' refuse an assignment to this pair.
            If Object.Equals(_ItabashiToArakawa, value) = False Then
                _ItabashiToArakawa = value
                RaisePropertyChanged("ItabashiToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 中野区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToNakano() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToNakano
        End Get
        Set(ByVal value As AreaPrice)
            ' The order of the three steps, compare, store and notify, is the same in every setter
            ' here. A change to one setter should keep that order so that listeners see consistent
            ' behaviour.
            If Object.Equals(_ItabashiToNakano, value) = False Then
                _ItabashiToNakano = value
                RaisePropertyChanged("ItabashiToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 品川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToShinagawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            ' The stored field is the only state this property keeps. There is no dirty flag or
            ' change count, so the raised event is the only record that the price changed.
            If Object.Equals(_ItabashiToShinagawa, value) = False Then
                _ItabashiToShinagawa = value
                RaisePropertyChanged("ItabashiToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 目黒区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToMeguro() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: a view assigns a price equal to the current one when it loses focus.
            ' The test returns True and the model stays silent, so no change notification goes
            ' back to the view.
            If Object.Equals(_ItabashiToMeguro, value) = False Then
                _ItabashiToMeguro = value
                RaisePropertyChanged("ItabashiToMeguro")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 大田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToOta() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToOta
        End Get
        Set(ByVal value As AreaPrice)
            ' Assigning ItabashiToOta updates only the Itabashi-to-Ota direction. The Ota region
            ' keeps its own separate fields for trips starting in Ota.
            If Object.Equals(_ItabashiToOta, value) = False Then
                _ItabashiToOta = value
                RaisePropertyChanged("ItabashiToOta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 板橋区 => 板橋区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItabashiToItabashi() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ItabashiToItabashi
        End Get
        Set(ByVal value As AreaPrice)
            ' ItabashiToItabashi is the same-ward pair for Itabashi and goes through the identical
            ' compare, store and notify path.
            If Object.Equals(_ItabashiToItabashi, value) = False Then
                _ItabashiToItabashi = value
                RaisePropertyChanged("ItabashiToItabashi")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

#Region " エリア別単価プロパティ / 大田区 (Ota) " '# ////////////////////////////
    ''' <summary>
    ''' 大田区 => 千代田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToChiyoda() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The Ota region starts here. Like the others, its getters simply return the backing
            ' field, so repeated reads always give the same reference until a setter changes it.
            Return _OtaToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case for clearing a price: the field holds P, and Nothing is assigned. The
            ' test is False, the field becomes Nothing, and OtaToChiyoda is notified once.
            If Object.Equals(_OtaToChiyoda, value) = False Then
                _OtaToChiyoda = value
                RaisePropertyChanged("OtaToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToChuo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_OtaToChuo, value) = False Then
                _OtaToChuo = value
                ' The raised name doubles as the identifier that bound views use, so it must stay
                ' "OtaToChuo" for as long as the property keeps that name.
                RaisePropertyChanged("OtaToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' Equal contents in different instances count as a change unless AreaPrice overrides
            ' Equals. Whether a fresh copy triggers an event therefore depends on that type.
            If Object.Equals(_OtaToMinato, value) = False Then
                _OtaToMinato = value
                RaisePropertyChanged("OtaToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' The setter neither checks nor enforces any link between OtaToBunkyo and BunkyoToOta,
            ' so the two directions can hold different prices.
            If Object.Equals(_OtaToBunkyo, value) = False Then
                _OtaToBunkyo = value
                RaisePropertyChanged("OtaToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' Nothing beyond this property reacts to the write. Any dependent total or display
            ' must listen for the event, because the setter updates no other member.
            If Object.Equals(_OtaToShinjuku, value) = False Then
                _OtaToShinjuku = value
                RaisePropertyChanged("OtaToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToTaito
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: three successive assignments P, P and Q, starting from Nothing, raise
            ' two events, one for P and one for Q. The repeated P is dropped by this test.
            If Object.Equals(_OtaToTaito, value) = False Then
                _OtaToTaito = value
                RaisePropertyChanged("OtaToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToSumida
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_OtaToSumida, value) = False Then
                _OtaToSumida = value
                ' If no handler is attached, RaisePropertyChanged has no one to notify, and the
                ' assignment above still stands.
                RaisePropertyChanged("OtaToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            ' Because the test compares against the stored value and not the caller's previous
            ' value, a caller cannot force a notification by assigning the same price again.
            If Object.Equals(_OtaToShibuya, value) = False Then
                _OtaToShibuya = value
                RaisePropertyChanged("OtaToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' A handler that throws from an Equals call or from this block leaves OtaToKoto either
            ' unchanged, if the failure came during the comparison, or already updated, if it came
            ' after the assignment.
            If Object.Equals(_OtaToKoto, value) = False Then
                _OtaToKoto = value
                RaisePropertyChanged("OtaToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToToshima
        End Get
        Set(ByVal value As AreaPrice)
            ' Each property has exactly one backing field, and no setter writes another property's
            ' field, so one pair's price cannot be changed by assigning a different pair.
            If Object.Equals(_OtaToToshima, value) = False Then
                _OtaToToshima = value
                RaisePropertyChanged("OtaToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 荒川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToArakawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            ' The comparison is on the AreaPrice objects as a whole, not on any single member, so
            ' the type's own Equals decides what counts as the same price.
            If Object.Equals(_OtaToArakawa, value) = False Then
                _OtaToArakawa = value
                RaisePropertyChanged("OtaToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 中野区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToNakano() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToNakano
        End Get
        Set(ByVal value As AreaPrice)
            ' The setter does not normalise a value that equals the stored one into the stored
            ' instance. It simply ignores the call, so the caller's reference stays unshared.
            If Object.Equals(_OtaToNakano, value) = False Then
                _OtaToNakano = value
                RaisePropertyChanged("OtaToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 品川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToShinagawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_OtaToShinagawa, value) = False Then
                _OtaToShinagawa = value
                ' The event carries only this property name, so a handler watching several pairs
                ' can tell which one changed by comparing the name string.
                RaisePropertyChanged("OtaToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 目黒区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToMeguro() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            ' Ota to Meguro and Meguro to Ota are separate fields. Assigning this one leaves
            ' MeguroToOta exactly as it was.
            If Object.Equals(_OtaToMeguro, value) = False Then
                _OtaToMeguro = value
                RaisePropertyChanged("OtaToMeguro")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 大田区 => 大田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OtaToOta() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _OtaToOta
        End Get
        Set(ByVal value As AreaPrice)
            ' OtaToOta, the same-ward pair for Ota, follows the same rules as every other setter
            ' here: unequal values are stored and announced, equal ones are ignored.
            If Object.Equals(_OtaToOta, value) = False Then
                _OtaToOta = value
                RaisePropertyChanged("OtaToOta")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

#Region " エリア別単価プロパティ / 目黒区 (Meguro) " '# ////////////////////////////
    ''' <summary>
    ''' 目黒区 => 千代田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToChiyoda() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The Meguro region starts here. Its getter reads back the field without any check, so
            ' a read can never fail or raise an event.
            Return _MeguroToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: a price editor assigns prices R, R and then Nothing to MeguroToChiyoda,
            ' starting from Nothing. That gives events for R and for Nothing, two in total, with
            ' the second R filtered out here.
            If Object.Equals(_MeguroToChiyoda, value) = False Then
                _MeguroToChiyoda = value
                RaisePropertyChanged("MeguroToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToChuo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_MeguroToChuo, value) = False Then
                _MeguroToChuo = value
                ' The literal matches the property declaration character for character. Copying
                ' this block for a new pair means changing the property name, the field and this
                ' string together.
                RaisePropertyChanged("MeguroToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' Equal reassignment is cheap: one Object.Equals call and no field write, so
            ' re-binding a whole grid of prices leaves unchanged pairs quiet.
            If Object.Equals(_MeguroToMinato, value) = False Then
                _MeguroToMinato = value
                RaisePropertyChanged("MeguroToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' The previous price is simply overwritten. If a caller needs an undo, it must read
            ' MeguroToBunkyo before assigning.
            If Object.Equals(_MeguroToBunkyo, value) = False Then
                _MeguroToBunkyo = value
                RaisePropertyChanged("MeguroToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' An assignment stores the reference it is given, so a caller that later mutates that
            ' object changes what MeguroToShinjuku returns without any event.
            If Object.Equals(_MeguroToShinjuku, value) = False Then
                _MeguroToShinjuku = value
                RaisePropertyChanged("MeguroToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToTaito
        End Get
        Set(ByVal value As AreaPrice)
            ' Only the setter raises notifications. The getter stays free of side effects, so
            ' bindings can read it as often as they need.
            If Object.Equals(_MeguroToTaito, value) = False Then
                _MeguroToTaito = value
                RaisePropertyChanged("MeguroToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToSumida
        End Get
        Set(ByVal value As AreaPrice)
            ' Object.Equals treats the stored Nothing and an incoming Nothing as equal, so
            ' clearing an already empty pair raises nothing.
            If Object.Equals(_MeguroToSumida, value) = False Then
                _MeguroToSumida = value
                RaisePropertyChanged("MeguroToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            ' The notification is raised from inside the setter, after the field is updated. Code
            ' that runs after the assignment can rely on both the new value and the completed
            ' handlers.
            If Object.Equals(_MeguroToShibuya, value) = False Then
                _MeguroToShibuya = value
                RaisePropertyChanged("MeguroToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' The test sits on the stored value only, so it cannot tell a legitimate correction to
            ' an equal price apart from a redundant write. Both are ignored.
            If Object.Equals(_MeguroToKoto, value) = False Then
                _MeguroToKoto = value
                RaisePropertyChanged("MeguroToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToToshima
        End Get
        Set(ByVal value As AreaPrice)
            ' This property's field and name are used only by this property. No other pair's
            ' setter touches MeguroToToshima.
            If Object.Equals(_MeguroToToshima, value) = False Then
                _MeguroToToshima = value
                RaisePropertyChanged("MeguroToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 荒川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToArakawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            ' An assignment inside a PropertyChanged handler for another pair, setting
            ' MeguroToArakawa, runs this check as usual and nests its own notification inside the
            ' outer one.
            If Object.Equals(_MeguroToArakawa, value) = False Then
                _MeguroToArakawa = value
                RaisePropertyChanged("MeguroToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 中野区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToNakano() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToNakano
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: the stored value is S, and T is assigned, where S.Equals(T) is True
            ' under an override. Nothing changes, S stays stored, and MeguroToNakano raises no
            ' event.
            If Object.Equals(_MeguroToNakano, value) = False Then
                _MeguroToNakano = value
                RaisePropertyChanged("MeguroToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 品川区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToShinagawa() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _MeguroToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            ' The compare-then-store gate here is the same one as in the Shinagawa region's
            ' setters. The Meguro to Shinagawa direction is still held apart from the reverse
            ' pair.
            If Object.Equals(_MeguroToShinagawa, value) = False Then
                _MeguroToShinagawa = value
                RaisePropertyChanged("MeguroToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 目黒区 => 目黒区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MeguroToMeguro() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' MeguroToMeguro is the same-ward pair for Meguro. Its getter returns the stored price
            ' as-is, like every other pair.
            Return _MeguroToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_MeguroToMeguro, value) = False Then
                _MeguroToMeguro = value
                ' The notified name repeats the ward name, exactly as the property declares it.
                RaisePropertyChanged("MeguroToMeguro")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

#Region " エリア別単価プロパティ / 品川区 (Shinagawa) " '# ////////////////////////////
    ''' <summary>
    ''' 品川区 => 千代田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToChiyoda() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            ' The Shinagawa region uses the same getter shape, returning the backing field with no
            ' computation.
            Return _ShinagawaToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' Worked case: starting from Nothing, assigning price U raises one ShinagawaToChiyoda
            ' event, because Object.Equals(Nothing, U) is False. Assigning U again raises nothing.
            If Object.Equals(_ShinagawaToChiyoda, value) = False Then
                _ShinagawaToChiyoda = value
                RaisePropertyChanged("ShinagawaToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 中央区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToChuo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToChuo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_ShinagawaToChuo, value) = False Then
                _ShinagawaToChuo = value
                ' A listener that updates a view for ShinagawaToChuo reacts only to this exact
                ' string, so the string and the property name must change together.
                RaisePropertyChanged("ShinagawaToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 港区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToMinato() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToMinato
        End Get
        Set(ByVal value As AreaPrice)
            ' Whether two AreaPrice instances count as the same price is decided by AreaPrice's
            ' own Equals, which the stored value supplies as the first argument.
            If Object.Equals(_ShinagawaToMinato, value) = False Then
                _ShinagawaToMinato = value
                RaisePropertyChanged("ShinagawaToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 文京区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToBunkyo() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_ShinagawaToBunkyo, value) = False Then
                _ShinagawaToBunkyo = value
                ' The new value is visible through the getter before any listener runs, because
                ' the field was assigned on the line above.
                RaisePropertyChanged("ShinagawaToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 新宿区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToShinjuku() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            ' As in every setter here, an equal value leaves the field untouched and raises no
            ' event.
            If Object.Equals(_ShinagawaToShinjuku, value) = False Then
                _ShinagawaToShinjuku = value
                RaisePropertyChanged("ShinagawaToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 台東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToTaito() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToTaito
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_ShinagawaToTaito, value) = False Then
                _ShinagawaToTaito = value
                ' Setting ShinagawaToTaito does not change TaitoToShinagawa or any other pair.
                ' Price tables for the two directions are kept in separate fields.
                RaisePropertyChanged("ShinagawaToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 墨田区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToSumida() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToSumida
        End Get
        Set(ByVal value As AreaPrice)
            ' A Nothing assignment over a stored price counts as a change and is announced.
            ' Listeners must therefore handle a Nothing value when they read ShinagawaToSumida
            ' back.
            If Object.Equals(_ShinagawaToSumida, value) = False Then
                _ShinagawaToSumida = value
                RaisePropertyChanged("ShinagawaToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 渋谷区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToShibuya() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            If Object.Equals(_ShinagawaToShibuya, value) = False Then
                _ShinagawaToShibuya = value
                ' If a handler here throws, the stored ShinagawaToShibuya already holds the new
                ' value, and later reads return it even though the assignment call failed.
                RaisePropertyChanged("ShinagawaToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 江東区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToKoto() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' Repeated identical assignments of ShinagawaToKoto cost one equality test each and
            ' produce no events after the first real change.
            If Object.Equals(_ShinagawaToKoto, value) = False Then
                _ShinagawaToKoto = value
                RaisePropertyChanged("ShinagawaToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 品川区 => 豊島区
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShinagawaToToshima() As AreaPrice
        <DebuggerNonUserCode()>
        Get
            Return _ShinagawaToToshima
        End Get
        Set(ByVal value As AreaPrice)
            ' ShinagawaToToshima follows the same compare, store and notify sequence as every
            ' other pair, so changes to the pattern should be made consistently across all of
            ' them.
            If Object.Equals(_ShinagawaToToshima, value) = False Then
                _ShinagawaToToshima = value
                RaisePropertyChanged("ShinagawaToToshima")
            End If
        End Set
    End Property
#End Region '# ////////////////////////////////////////////////////////////////

End Class

/*
 * Holds a fixed set of yes/no inspection flags in a Livet NotificationObject so that bound views
 * see each change. Every flag starts false and uses the same pattern: a private backing field plus
 * a property whose setter returns early when the value is unchanged, then stores the value and
 * raises PropertyChanged. The class has no load or save logic; callers copy values in and out
 * through the properties. Setting a flag to its current value notifies nothing.
 */
using Livet;

namespace Belmeren.Mivetia.Drivers2
{
    public class __DailyInspection : NotificationObject
    {
        #region プロパティ

        #region CheckAbnormalitiesDuringOperation変更通知プロパティ
        private bool _CheckAbnormalitiesDuringOperation;

        public bool CheckAbnormalitiesDuringOperation
        {
            get
            { return _CheckAbnormalitiesDuringOperation; }
            set
            { 
                // The equality check makes a repeat assignment a no-op, so two-way bindings that
                // write back the same value cause no extra notifications.
                if (_CheckAbnormalitiesDuringOperation == value)
                    return;
                _CheckAbnormalitiesDuringOperation = value;
                // No name is passed, so the notification carries the name of the calling property,
                // CheckAbnormalitiesDuringOperation.
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckAirBrakePressureBuildUp変更通知プロパティ
        /// <summary>
        /// Backing field; writing it directly skips notification, so code in this class should go
        /// through the property.
        /// </summary>
        private bool _CheckAirBrakePressureBuildUp;

        public bool CheckAirBrakePressureBuildUp
        {
            get
            { return _CheckAirBrakePressureBuildUp; }
            set
            { 
                // Example: false → true raises one notification; a second true → true returns here
                // and raises none.
                if (_CheckAirBrakePressureBuildUp == value)
                    return;
                _CheckAirBrakePressureBuildUp = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckBrakePedalFreePlay変更通知プロパティ
        private bool _CheckBrakePedalFreePlay;

        public bool CheckBrakePedalFreePlay
        {
            get
            { return _CheckBrakePedalFreePlay; }
            set
            { 
                // A new property should copy this shape: compare first, assign next, notify last,
                // so listeners read the new value.
                if (_CheckBrakePedalFreePlay == value)
                    return;
                _CheckBrakePedalFreePlay = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckBrakeValveExhaustAirSound変更通知プロパティ
        private bool _CheckBrakeValveExhaustAirSound;

        public bool CheckBrakeValveExhaustAirSound
        {
            get
            { return _CheckBrakeValveExhaustAirSound; }
            set
            { 
                if (_CheckBrakeValveExhaustAirSound == value)
                    return;
                // The value is stored before notifying because handlers usually read the property
                // back at once.
                _CheckBrakeValveExhaustAirSound = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckChartPaperInstallation変更通知プロパティ
        private bool _CheckChartPaperInstallation;

        /// <summary>
        /// Defaults to false like the other flags; there is no "not yet checked" state apart from
        /// false.
        /// </summary>
        public bool CheckChartPaperInstallation
        {
            get
            { return _CheckChartPaperInstallation; }
            set
            { 
                if (_CheckChartPaperInstallation == value)
                    return;
                _CheckChartPaperInstallation = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckEmergencyEquipment変更通知プロパティ
        private bool _CheckEmergencyEquipment;

        public bool CheckEmergencyEquipment
        {
            get
            { return _CheckEmergencyEquipment; }
            set
            { 
                // Skipping equal values also keeps a listener that writes the same value back from
                // starting a loop of notifications.
                if (_CheckEmergencyEquipment == value)
                    return;
                _CheckEmergencyEquipment = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckFrontLicensePlateCondition変更通知プロパティ
        private bool _CheckFrontLicensePlateCondition;

        /// <summary>
        /// The front and rear license plate flags are separate fields, so one can be true while the
        /// other is false.
        /// </summary>
        public bool CheckFrontLicensePlateCondition
        {
            get
            { return _CheckFrontLicensePlateCondition; }
            set
            { 
                if (_CheckFrontLicensePlateCondition == value)
                    return;
                _CheckFrontLicensePlateCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckFrontLightCondition変更通知プロパティ
        private bool _CheckFrontLightCondition;

        public bool CheckFrontLightCondition
        {
            get
            { return _CheckFrontLightCondition; }
            set
            { 
                // Each flag checks only its own field; setting it never changes or notifies the
                // other flags.
                if (_CheckFrontLightCondition == value)
                    return;
                _CheckFrontLightCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckLeftTireCondition変更通知プロパティ
        private bool _CheckLeftTireCondition;

        /// <summary>
        /// The left and right tire flags are separate, so a view can show each side on its own.
        /// </summary>
        public bool CheckLeftTireCondition
        {
            get
            { return _CheckLeftTireCondition; }
            set
            { 
                if (_CheckLeftTireCondition == value)
                    return;
                _CheckLeftTireCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckParkingBrakeLeverStroke変更通知プロパティ
        private bool _CheckParkingBrakeLeverStroke;

        /// <summary>
        /// Plain bool, so bound controls see only checked or unchecked, with no third state.
        /// </summary>
        public bool CheckParkingBrakeLeverStroke
        {
            get
            { return _CheckParkingBrakeLeverStroke; }
            set
            { 
                if (_CheckParkingBrakeLeverStroke == value)
                    return;
                _CheckParkingBrakeLeverStroke = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckRearLicensePlateCondition変更通知プロパティ
        private bool _CheckRearLicensePlateCondition;

        public bool CheckRearLicensePlateCondition
        {
            get
            { return _CheckRearLicensePlateCondition; }
            set
            { 
                // Same early return as the other setters: an equal value leaves both the field and
                // the listeners untouched.
                if (_CheckRearLicensePlateCondition == value)
                    return;
                _CheckRearLicensePlateCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckRearLightCondition変更通知プロパティ
        private bool _CheckRearLightCondition;

        /// <summary>
        /// The rear light flag is kept apart from the front light and turn signal flags and changes
        /// only through this setter.
        /// </summary>
        public bool CheckRearLightCondition
        {
            get
            { return _CheckRearLightCondition; }
            set
            { 
                if (_CheckRearLightCondition == value)
                    return;
                _CheckRearLightCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckRightTireCondition変更通知プロパティ
        private bool _CheckRightTireCondition;

        public bool CheckRightTireCondition
        {
            get
            { return _CheckRightTireCondition; }
            set
            { 
                // Returning before the assignment also leaves the field unchanged, though the
                // value is the same in that case.
                if (_CheckRightTireCondition == value)
                    return;
                _CheckRightTireCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckSpareTire変更通知プロパティ
        private bool _CheckSpareTire;

        /// <summary>
        /// Spare tire check, stored apart from the left and right tire flags.
        /// </summary>
        public bool CheckSpareTire
        {
            get
            { return _CheckSpareTire; }
            set
            { 
                if (_CheckSpareTire == value)
                    return;
                _CheckSpareTire = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckTurnSignalCondition変更通知プロパティ
        private bool _CheckTurnSignalCondition;

        public bool CheckTurnSignalCondition
        {
            get
            { return _CheckTurnSignalCondition; }
            set
            { 
                // Only a real change of value triggers RaisePropertyChanged.
                if (_CheckTurnSignalCondition == value)
                    return;
                _CheckTurnSignalCondition = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region CheckVehicleDocuments変更通知プロパティ
        private bool _CheckVehicleDocuments;

        /// <summary>
        /// The last flag in the class; a new flag can follow this same field-and-setter pattern.
        /// </summary>
        public bool CheckVehicleDocuments
        {
            get
            { return _CheckVehicleDocuments; }
            set
            { 
                if (_CheckVehicleDocuments == value)
                    return;
                _CheckVehicleDocuments = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #endregion
    }
}

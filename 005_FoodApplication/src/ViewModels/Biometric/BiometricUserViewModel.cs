/*
 * Wraps one biometric user record as a bindable object: it can be built empty, from field values,
 * or from a BiometricUserModel, and ToModel turns it back into a model. Each setter raises a
 * change event only when the value really changes, and the name setters also raise FullName, since
 * that value is built from them on every read.
 */
using Food.Definitions.Models.Biometric;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Biometric
{
    public class BiometricUserViewModel : BaseViewModel
    {
        #region ATTRIBUTES

        private string _id;
        private string _firstName;
        private string _lastName;
        private bool _refusedOnce;



        #endregion
        #region CONSTRUCTOR

        public BiometricUserViewModel()
        {
        }

        /// <summary>
        /// Reads the model's members directly, so the model must not be null.
        /// </summary>
        public BiometricUserViewModel(BiometricUserModel model) : this(model.Id, model.FirstName, model.LastName, model.RefusedOnce)
        {
        }

        /// <summary>
        /// Assigns the backing fields directly, so no change events are raised during construction.
        /// </summary>
        public BiometricUserViewModel(string id, string firstName, string lastName, bool refusedOnce)
        {
            _id = id;
            _firstName = firstName;
            _lastName = lastName;
            _refusedOnce = refusedOnce;

        }
        #endregion

        #region PROPERTIES

        public string Id
        {
            get => _id;
            set
            {
                if (_id != value)
                {
                    _id = value;
                    RaisePropertyChanged(x => x.Id);
                }
            }
        }

        public string FirstName
        {
            get => _firstName;
            set
            {
                if (_firstName != value)
                {
                    _firstName = value;
                    RaisePropertyChanged(x => x.FirstName);
                    RaisePropertyChanged(x => x.FullName);
                }
            }
        }

        public string LastName
        {
            get => _lastName;
            set
            {
                if (_lastName != value)
                {
                    _lastName = value;
                    RaisePropertyChanged(x => x.LastName);
                    RaisePropertyChanged(x => x.FullName);
                }
            }
        }

        public bool RefusedOnce
        {
            get => _refusedOnce;
            set
            {
                if (_refusedOnce != value)
                {
                    _refusedOnce = value;
                    RaisePropertyChanged(x => x.RefusedOnce);
                }
            }
        }

        /// <summary>
        /// String concatenation treats null as empty, so FirstName "A" with a null LastName gives
        /// "A ".
        /// </summary>
        public string FullName => FirstName + " " + LastName;

        #endregion

        #region CONVERTERS

        /// <summary>
        /// Builds a new model from the backing fields, so edits made through the setters are
        /// carried back.
        /// </summary>
        public BiometricUserModel ToModel() => new BiometricUserModel()
        {
            Id = _id,
            FirstName = _firstName,
            LastName = _lastName,
            RefusedOnce = _refusedOnce
        };

        #endregion
    }
}

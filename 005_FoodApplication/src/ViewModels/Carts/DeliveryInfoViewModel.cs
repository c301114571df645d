/*
 * Holds the delivery details of a cart for binding: service type, postal code, address, city,
 * store name and a time window. It is filled either from a DeliveryInfoModel or with empty
 * defaults; afterwards the address line and city are fixed, while the other values can be set,
 * each setter raising a change event only when the value differs.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Cart;
using JalbeRa.ViewModels;
using System;

namespace Food.Application.ViewModels.Carts
{
    public class DeliveryInfoViewModel : BaseViewModel
    {
        #region ATTRIBUTES
        private DeliveryServiceTypeEnum _deliveryServiceType;
        private string _postalCode;
        private string _addressLine1;
        private string _city;
        private string _storeName;
        private DateTime? _startTime;
        private DateTime? _endTime;
        #endregion

        #region CONSTRUCTORS
        public DeliveryInfoViewModel(DeliveryInfoModel businessModel)
        {
            // Copies the model's members one by one, so the model must not be null.
            _deliveryServiceType = businessModel.ServiceType;
            _postalCode = businessModel.PostalCode;
            _addressLine1 = businessModel.AddressLine1;
            _city = businessModel.City;
            _storeName = businessModel.StoreName;
            _startTime = businessModel.StartTimeUtc;
            _endTime= businessModel.EndTimeUtc;
        }

        public DeliveryInfoViewModel()
        {
            // Defaults are the DELIVERY service, empty strings rather than null for the text
            // fields, and no time window.
            _deliveryServiceType= DeliveryServiceTypeEnum.DELIVERY;
            _postalCode= string.Empty;
            _addressLine1= string.Empty;
            _city= string.Empty;
            _storeName= string.Empty;
            _startTime = null;
            _endTime= null;

        }

        #endregion

        #region PROPERTIES

        public DeliveryServiceTypeEnum DeliveryServiceType
        {
            get => _deliveryServiceType;
            set
            {
                if (value != _deliveryServiceType)
                {
                    _deliveryServiceType = value;
                    RaisePropertyChanged(nameof(DeliveryServiceType));
                }
            }
        }
        public string PostalCode
        {
            get => _postalCode;
            set
            {
                // The comparison ignores case and the stored value is upper-cased, so setting
                // "a1b" while "A1B" is held changes nothing and raises no event, while a new value
                // such as "c2d" is stored as "C2D".
                if (!string.Equals(value, _postalCode, StringComparison.OrdinalIgnoreCase))
                {
                    _postalCode = value.ToUpper();
                    RaisePropertyChanged(nameof(PostalCode));
                }
            }
        }
        public string AddressLine1 => _addressLine1;

       

        public string City => _city;

        public string StoreName
        {
            get => _storeName;
            set
            {
                // Ordinal comparison, unlike PostalCode: a store name that differs only in case is
                // stored and announced.
                if (!string.Equals(value, _storeName, StringComparison.Ordinal))
                {
                    _storeName = value;
                    RaisePropertyChanged(nameof(StoreName));
                }
            }
        }

        public DateTime? StartTimeUtc
        {
            get => _startTime;
            set
            {
                // Lifted comparison on DateTime?: null against a value counts as a change, two
                // nulls do not.
                if (value != _startTime)
                {
                    _startTime = value;
                    RaisePropertyChanged(nameof(StartTimeUtc));

                }
            }
        }

        public DateTime? EndTimeUtc
        {
            get => _endTime;

            set
            {
                if (value != _endTime)
                {
                    _endTime = value;

                    RaisePropertyChanged(nameof(EndTimeUtc));
                }
            }
        }

        #endregion
    }
}

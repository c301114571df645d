/*
 * Drives a drawer that shows the progress of one order: it is visible only while Order is set, and
 * its margin, collapsed height and status styles are derived from that order. The Order setter
 * raises notices for each derived property, so they stay in step only when the whole order object
 * is replaced, not when its fields change. Open state and expanded height are set from outside.
 * The four Style objects are static and shared by all instances.
 */
using Food.Application.Enums;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;
using JalbeRa.ViewModels;
using System;

namespace Food.Application.ViewModels.Offers.OrderProgressDrawer;

public class OrderProgressDrawerViewModel : BaseViewModel
{
	public bool IsDrawerVisible => Order is not null;

	/// <summary>
	/// A Scheduled order pushes the drawer down by 216; any other step or a null Order pushes it
	/// down by 178.
	/// </summary>
	public Thickness OrderDrawerMargin => Order?.ProgressStep == OrderProgressStepEnum.Scheduled ? new Thickness(0, 0, 0, -216) : new Thickness(0, 0, 0, -178);

	private double _expandedHeight;
	public double ExpandedHeight { get => _expandedHeight; set { if (_expandedHeight != value) { _expandedHeight = value; RaisePropertyChanged(nameof(ExpandedHeight)); } } }

	/// <summary>
	/// Scheduled gives 140; any other step or a null Order gives 114.
	/// </summary>
	public double CollapsedHeight => Order?.ProgressStep == OrderProgressStepEnum.Scheduled ? 140 : 114;

	private bool _isDrawerOpen;
	public bool IsDrawerOpen
	{
		get => _isDrawerOpen;
		set
		{
			if (_isDrawerOpen != value)
			{
				_isDrawerOpen = value;
				RaisePropertyChanged(nameof(IsDrawerOpen));
			}
		}
	}

	private OrderViewModel _order;
	public OrderViewModel Order
	{
		get => _order;
		set
		{
			if (_order != value)
			{
				_order = value;
				RaisePropertyChanged(nameof(Order));
				RaisePropertyChanged(nameof(IsDrawerVisible));
				RaisePropertyChanged(nameof(OrderDrawerMargin));
				RaisePropertyChanged(nameof(CollapsedHeight));
				RaisePropertyChanged(nameof(StatusBorderStyle));
				RaisePropertyChanged(nameof(StatusLabelStyle));
			}
		}
	}
	/// <summary>
	/// Success styles apply only to a completed pickup; a completed delivery, any other status or a
	/// null Order gets the pending styles.
	/// </summary>
	public Style StatusBorderStyle => Order?.Type == OrderTypeEnum.Pickup && Order?.Status == OrderStatusEnum.Completed ? StatusSuccessBorderStyle : StatusPendingBorderStyle;
	public Style StatusLabelStyle => Order?.Type == OrderTypeEnum.Pickup && Order?.Status == OrderStatusEnum.Completed ? StatusSuccessLabelStyle : StatusPendingLabelStyle;

	public static readonly Style StatusSuccessBorderStyle = new StyleBuilder<Border>
	{
		[Border.BackgroundColorProperty] = StaticResource.SuccessColor,
	};

	public static readonly Style StatusSuccessLabelStyle = new StyleBuilder<Label>
	{
		[Label.TextColorProperty] = StaticResource.WhiteColor,
	};

	/// <summary>
	/// The pending look keeps a transparent fill with a success-coloured stroke, an outline instead
	/// of the filled success badge.
	/// </summary>
	public static readonly Style StatusPendingBorderStyle = new StyleBuilder<Border>
	{
		[Border.BackgroundColorProperty] = Colors.Transparent,
		[Border.StrokeProperty] = StaticResource.SuccessColor,
	};

	public static readonly Style StatusPendingLabelStyle = new StyleBuilder<Label>
	{
		[Label.TextColorProperty] = StaticResource.SuccessColor,
	};
}

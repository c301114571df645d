/*
 * Animates a view's HeightRequest from its current rendered Height to a target height and returns
 * a task that gives false if the animation was cancelled.
 */
using System;
using System.Threading.Tasks;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace JalbeRa.Helpers
{
	public static class AnimationHelper
	{
		public async static Task<bool> ChangeHeightAsync(View view, double height, uint duration = 250, Easing easing = null)
		{
			var tcs = new TaskCompletionSource<bool>();

			var heightAnimation = new Animation(
				x => view.HeightRequest = x,
				view.Height,
				height);

			heightAnimation.Commit(view, "HeightAnimation", 10, duration, easing,
				(finalValue, finished) =>
				{
					tcs.SetResult(finished);
				});
			return await tcs.Task;
		}
	}
}

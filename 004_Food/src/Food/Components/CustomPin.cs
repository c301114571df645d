/*
 * A map pin with an IsSelected flag; a selected pin has its info window opened once its marker is
 * added.
 */
using Food.Definitions.Enums;
using Microsoft.Maui.Controls.Maps;

namespace Food.Components;

public class CustomPin : Pin
{
    public bool IsSelected { get; set; }
}

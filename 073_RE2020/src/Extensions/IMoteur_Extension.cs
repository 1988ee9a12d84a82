/*
 * Lifecycle contract. Initialise takes no arguments, while Init_OnNewHour and Termine match the
 * EventHandler signature (object, EventArgs), so they can be attached directly to events.
 */
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;

namespace RE2020.Extensions
{
    public interface IMoteur_Extension
    {
        void Initialise();

        void Init_OnNewHour(object sender, EventArgs e);

        void Termine(object sender, EventArgs e);
    }
}

/*
 * Holds one version string constant, 4.5 followed by a star.
 */
using System;

internal static class Version {
    public const string VersionString = "4.5.*";
}

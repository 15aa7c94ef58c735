/*
 * Numbers the kinds of physical quantity a unit can describe, from distance at 1 to scalar at 58
 * with no gaps. These are the values UnitOfMeasure.Type returns.
 */
namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// The underlying type is int and no member has the value 0, so default(UnitTypeConstants) and
    /// any zeroed field hold a value with no name. Enum.IsDefined separates such values from the 58
    /// named ones.
    /// </summary>
    public enum UnitTypeConstants
    {
        
        /// <summary>
        /// These numbers are what cross the COM boundary. Renumbering a member would make values
        /// read from UnitOfMeasure.Type map to the wrong name.
        /// </summary>
        igUnitDistance = 1,
        
        igUnitAngle = 2,
        
        igUnitMass = 3,
        
        igUnitTime = 4,
        
        igUnitTemperature = 5,
        
        igUnitElectricCharge = 6,
        
        igUnitLuminousIntensity = 7,
        
        igUnitAmountOfSubstance = 8,
        
        igUnitSolidAngle = 9,
        
        igUnitAngularAcceleration = 10,
        
        igUnitAngularMomentum = 11,
        
        igUnitAngularVelocity = 12,
        
        igUnitArea = 13,
        
        igUnitBodyForce = 14,
        
        igUnitCoefficientOfThermalExpansion = 15,
        
        igUnitDensity = 16,
        
        igUnitElectricalCapacitance = 17,
        
        igUnitElectricalConductance = 18,
        
        igUnitElectricalFieldStrength = 19,
        
        igUnitElectricalInductance = 20,
        
        igUnitElectricalPotential = 21,
        
        igUnitElectricalResistance = 22,
        
        igUnitEnergy = 23,
        
        igUnitEntropy = 24,
        
        igUnitFilmCoefficient = 25,
        
        igUnitForce = 26,
        
        igUnitForcePerArea = 27,
        
        igUnitForcePerDistance = 28,
        
        igUnitFrequency = 29,
        
        igUnitHeatCapacity = 30,
        
        igUnitHeatFluxPerArea = 31,
        
        igUnitHeatFluxPerDistance = 32,
        
        igUnitHeatSource = 33,
        
        igUnitIlluminance = 34,
        
        igUnitLinearAcceleration = 35,
        
        igUnitLinearPerAngular = 36,
        
        igUnitLinearVelocity = 37,
        
        igUnitLuminousFlux = 38,
        
        igUnitMagneticFieldStrength = 39,
        
        igUnitMagneticFlux = 40,
        
        igUnitMagneticFluxDensity = 41,
        
        igUnitMassFlowRate = 42,
        
        igUnitMassMomentOfInertia = 43,
        
        igUnitMassPerArea = 44,
        
        igUnitMassPerLength = 45,
        
        igUnitMomentum = 46,
        
        igUnitPerDistance = 47,
        
        igUnitPower = 48,
        
        igUnitQuantityOfElectricity = 49,
        
        igUnitRadiantIntensity = 50,
        
        igUnitRotationalStiffness = 51,
        
        igUnitSecondMomentOfArea = 52,
        
        igUnitThermalConductivity = 53,
        
        igUnitDynamicViscosity = 54,
        
        igUnitKinematicViscosity = 55,
        
        igUnitVolume = 56,
        
        igUnitVolumeFlowRate = 57,
        
        /// <summary>
        /// Scalar closes the range at 58. A larger value read from the host is not rejected, and
        /// its ToString gives a bare number.
        /// </summary>
        igUnitScalar = 58,
    }
}

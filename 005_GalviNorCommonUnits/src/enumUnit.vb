''' <summary>
''' Unit codes grouped in numbered blocks: flow from 1, pressure 25, temperature 50, yearly cost 70.
''' </summary>
Public Enum enumUnit
    None = 0
    CFM = 1
    kg_per_s = 2
    Percentage = 3
    t_per_h = 4
    kg_per_min = 5

    psig = 25
    psi = 26
    psia = 27

    Celcius = 50
    Kelvin = 51

    Dollar_per_year = 70
    ThousandDollar_per_year = 71
End Enum

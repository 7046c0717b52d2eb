$AddOn__Brick_Large_Cubes = 1;
$AddOn__Weapon_Gun = 0;
